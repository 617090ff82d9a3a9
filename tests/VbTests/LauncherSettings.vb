Imports System.IO
Imports System.Reflection
Imports Launcher

''' <summary>
''' Points the launcher's settings file and its folder (the user's application data) at a folder of
''' the test's own, starts the tag settings from the empty template, and puts all of it back on
''' Dispose.
''' </summary>
Public Class LauncherSettings
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "launcher-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly savedConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly savedConfigPath As String = module_kousei.appConfigPath

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Folder)
        module_kousei.appConfigPath = Path.Combine(Folder, "sharp", "nextone", "Launcher.ini")
    End Sub

    ''' <summary>The folder that holds the settings file and its backups.</summary>
    Public ReadOnly Property SettingsFolder As String
        Get
            Return Path.GetDirectoryName(module_kousei.appConfigPath)
        End Get
    End Property

    ''' <summary>Writes the empty template as the settings file and loads it into the module's variables.</summary>
    Public Sub LoadTemplate(ByVal ParamArray titles() As String)
        Directory.CreateDirectory(SettingsFolder)
        File.WriteAllLines(module_kousei.appConfigPath, module_kousei.KaranoNaiyo)
        module_kousei.doc.Load(module_kousei.appConfigPath)
        doc_to_hensu()
        For i As Integer = 0 To 9
            TagNaiyouDelete(i)
            If i < titles.Length Then
                kousei_tag_title(i) = titles(i)
                kousei_tag_image(i) = (i + 1).ToString("00")
            End If
        Next
        TagsIndex = 0
        IconsIndex = 0
        kousei_kidou_mode = "normal"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", savedConfigHome)
        module_kousei.appConfigPath = savedConfigPath
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>Calls a member that the launcher keeps private.</summary>
    Public Shared Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Dim type As Type = If(TypeOf target Is Type, CType(target, Type), target.GetType())
        Dim method As MethodInfo = type.GetMethod(name, BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public)
        Return method.Invoke(If(TypeOf target Is Type, Nothing, target), args)
    End Function

    Public Shared Sub SetPrivate(ByVal target As Object, ByVal name As String, ByVal value As Object)
        Dim type As Type = If(TypeOf target Is Type, CType(target, Type), target.GetType())
        type.GetField(name, BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).SetValue(If(TypeOf target Is Type, Nothing, target), value)
    End Sub

    Public Shared Function GetPrivate(ByVal target As Object, ByVal name As String) As Object
        Dim type As Type = If(TypeOf target Is Type, CType(target, Type), target.GetType())
        Return type.GetField(name, BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(If(TypeOf target Is Type, Nothing, target))
    End Function
End Class
