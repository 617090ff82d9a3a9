''' <summary>
''' Runs the program's entry point against prepared registry state and checks that an existing
''' version value is moved to the next patch number, while a missing value leads to one dialog
''' titled "アップデートできませんでした" and no value written.
''' </summary>
Public Class ReleaseNoteDisplayTests

    <Fact>
    Public Sub MainWritesTheNewVersionWhenTheProductIsInstalled()
        Using reg As New RegistryState("Software\SHARP\Ais1")
            ' Example: a stored 1.00.03 is expected to read back as 1.00.04.
            reg.SetValues("Ais1Ver", "1.00.03")
            ReleaseNoteDisplay.Program.Main()
            Assert.Equal("1.00.04", reg.Read("Ais1Ver"))
        End Using
    End Sub

    <Fact>
    Public Sub MainShowsNotInstalledAndWritesNothingWhenTheValueIsMissing()
        Using reg As New RegistryState("Software\SHARP\Ais1")
            reg.SetValues("Other", "x")
            Using closer As New ModalCloser()
                ReleaseNoteDisplay.Program.Main()
                Assert.Equal({"アップデートできませんでした"}, closer.Titles)
            End Using
            Assert.Null(reg.Read("Ais1Ver"))
            ' After Remove, the second run must still show exactly one dialog and leave the value
            ' unset.
            reg.Remove()
            Using closer As New ModalCloser()
                ReleaseNoteDisplay.Program.Main()
                Assert.Equal(1, closer.Titles.Count)
            End Using
            Assert.Null(reg.Read("Ais1Ver"))
        End Using
    End Sub
End Class
