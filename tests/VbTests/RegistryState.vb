''' <summary>
''' Saves the values of one HKEY_LOCAL_MACHINE key and puts them back (or removes the key when it
''' did not exist) on Dispose, so a test can change the registry freely.
''' </summary>
Public Class RegistryState
    Implements IDisposable

    Private ReadOnly keyPath As String
    Private ReadOnly saved As Dictionary(Of String, Object)

    Public Sub New(ByVal path As String)
        keyPath = path
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(path)
            If key IsNot Nothing Then
                saved = key.GetValueNames().ToDictionary(Function(n) n, Function(n) key.GetValue(n))
            End If
        End Using
    End Sub

    Public Sub SetValues(ByVal ParamArray nameValues() As String)
        Registry.LocalMachine.DeleteSubKeyTree(keyPath, False)
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(keyPath)
            For i As Integer = 0 To nameValues.Length - 2 Step 2
                key.SetValue(nameValues(i), nameValues(i + 1))
            Next
        End Using
    End Sub

    Public Sub Remove()
        Registry.LocalMachine.DeleteSubKeyTree(keyPath, False)
    End Sub

    Public Function Read(ByVal name As String) As Object
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(keyPath)
            Return If(key Is Nothing, Nothing, key.GetValue(name))
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Remove()
        If saved IsNot Nothing Then
            Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(keyPath)
                For Each pair In saved
                    key.SetValue(pair.Key, pair.Value)
                Next
            End Using
        End If
    End Sub
End Class
