Imports System.IO
Imports Launcher

Public Class LauncherMainTests

    ''' <summary>
    ''' The start as main() joins it. All of main's runs are in this one test: its instance mutex
    ''' stays with the thread that first took it.
    ''' </summary>
    <Fact>
    Public Sub MainChecksTheInstallThenUpdatesTheTagsAndOpensTheLauncher()
        Using ais1 As New RegistryState("Software\SHARP\AIS1"),
              flasm As New RegistryState("Software\SHARP\flasmmaker"),
              access As New RegistryState("Software\SHARP\accessmaker"),
              settings As New LauncherSettings()
            ais1.Remove()
            flasm.Remove()
            access.Remove()

            ' Nothing installed: 9, the install is reported broken.
            Using closer As New ModalCloser()
                Global.Launcher.Launcher.main()
                Assert.Equal({"ランチャー"}, closer.Titles)
            End Using

            ' Serial not registered: the entry form; a wrong number is refused and nothing opens.
            ais1.SetValues("ais1SNo", "0", "ais1Dir", "/opt/ais1")
            Using closer As New ModalCloser()
                closer.Picks = Function(f) f.Modal OrElse TypeOf f Is Form_SerialNoIn
                closer.BeforeClose = Sub(f)
                                         Dim serial As Form_SerialNoIn = TryCast(f, Form_SerialNoIn)
                                         If serial Is Nothing Then Return
                                         serial.TextCo.Text = "Company"
                                         serial.TextSerialNo.Text = "11012344"
                                         serial.BtnOk.PerformClick()
                                     End Sub
                Global.Launcher.Launcher.main()
                Assert.Equal({"ユーザー登録", "アイスワン"}, closer.Titles)
            End Using
            Assert.Equal("0", ais1.Read("ais1SNo"))
            Assert.False(File.Exists(module_kousei.appConfigPath))

            ' Registered (the state a valid serial leaves): the old launcher's settings are taken
            ' over, the tags of both uninstalled products go, the user's tag and its icon stay, and
            ' the main program's tag comes.
            ais1.SetValues("ais1SNo", "1", "ais1Dir", "/opt/ais1")
            Dim old As String = Path.Combine(settings.Folder, "old")
            flasm.SetValues("FlasmSNo", "0", "FlasmDir", old)
            Directory.CreateDirectory(Path.Combine(old, "Launcher"))
            Dim oldFile As String = String.Join(vbLf, module_kousei.KaranoNaiyo) _
                .Replace("""tag_title*********01"" value=""""", """tag_title*********01"" value=""FLASMMAKER""") _
                .Replace("""tag_title*********02"" value=""""", """tag_title*********02"" value=""ACCESSMAKER""") _
                .Replace("""tag_title*********03"" value=""""", """tag_title*********03"" value=""Tools""") _
                .Replace("""tag_programid*****0301"" value=""""", """tag_programid*****0301"" value=""/bin/true""")
            File.WriteAllText(Path.Combine(old, "Launcher", "Launcher.ini"), oldFile)
            Using closer As New ModalCloser()
                closer.Picks = Function(f) TypeOf f Is Form_Launcher
                Global.Launcher.Launcher.main()
                Assert.Equal({"Launcher"}, closer.Titles)
            End Using
            Dim saved As String = File.ReadAllText(module_kousei.appConfigPath)
            Assert.DoesNotContain("FLASMMAKER", saved)
            Assert.DoesNotContain("ACCESSMAKER", saved)
            Assert.Contains("""tag_title*********01"" value=""Tools""", saved)
            Assert.Contains("""tag_programid*****0101"" value=""/bin/true""", saved)
            Assert.Contains("""tag_title*********02"" value=""アイスワン""", saved)
            Assert.Contains("""tag_programid*****0201"" value=""/opt/ais1/sys/ais1.exe""", saved)
            Assert.Contains("""tag_programicon***0201"" value=""/opt/ais1/Launcher/Icon/aisone_icon.png""", saved)
            Assert.NotEmpty(Directory.GetFiles(settings.SettingsFolder, "Launcher.ini_*"))

            ' Registered with no folder value: the launcher opens, with no main-program tag.
            settings.LoadTemplate()
            ais1.SetValues("ais1SNo", "1")
            Global.Launcher.Launcher.ais1TagUmu = False
            Dim closed As New List(Of Type)
            Using closer As New ModalCloser()
                closer.Picks = Function(f) f.Modal OrElse TypeOf f Is Form_Launcher
                closer.BeforeClose = Sub(f) closed.Add(f.GetType())
                Global.Launcher.Launcher.main()
            End Using
            ' The launcher window and no error box (whose title is also "Launcher").
            Assert.Equal({GetType(Form_Launcher)}, closed)
            Assert.DoesNotContain("アイスワン", File.ReadAllText(module_kousei.appConfigPath))
        End Using
    End Sub
End Class
