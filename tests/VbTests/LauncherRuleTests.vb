Imports System.IO
Imports Launcher

Public Class LauncherRuleTests

    <Fact>
    Public Sub TheSettingsFileRoundTrips()
        Using settings As New LauncherSettings()
            settings.LoadTemplate("Tools", "Web")
            kousei_hyouji_ichi = "L"
            kousei_tag_fontsize(1) = 12.5F
            kousei_tag_fontstyle(1) = FontStyle.Italic
            kousei_tag_programid(1, 2) = "/usr/bin/gedit /tmp/a.txt"
            TagsIndex = 1
            ' hensu_to_doc copies the module variables into the document, and DocSave writes it to
            ' the file.
            hensu_to_doc()
            DocSave()
            Dim saved As String = File.ReadAllText(module_kousei.appConfigPath)

            ' The reset to the empty template means that every value checked below must come back
            ' from the saved text.
            settings.LoadTemplate()
            File.WriteAllText(module_kousei.appConfigPath, saved)
            module_kousei.doc.Load(module_kousei.appConfigPath)
            ' doc_to_hensu fills the variables from the reloaded document.
            doc_to_hensu()
            Assert.Equal("L", kousei_hyouji_ichi)
            Assert.Equal({"Tools", "Web"}, {kousei_tag_title(0), kousei_tag_title(1)})
            Assert.Equal(12.5F, kousei_tag_fontsize(1))
            Assert.Equal(FontStyle.Italic, kousei_tag_fontstyle(1))
            Assert.Equal("/usr/bin/gedit /tmp/a.txt", kousei_tag_programid(1, 2))
            ' The selected tag is stored too.
            Assert.Equal(1, TagsIndex)
        End Using
    End Sub

    <Fact>
    Public Sub TagsShiftAndDeleteWithTheirIcons()
        Using settings As New LauncherSettings()
            settings.LoadTemplate("A", "B")
            kousei_tag_programid(1, 0) = "/bin/b"
            kousei_tag_fontname(0) = "Serif"
            ' Copies tag 1 onto tag 0, titles and programs included, and leaves tag 1 as it was,
            ' so both read "B".
            TagNaiyouIdou(0, 1)
            Assert.Equal("B", kousei_tag_title(0))
            Assert.Equal("/bin/b", kousei_tag_programid(0, 0))
            Assert.Equal("B", kousei_tag_title(1))
            TagNaiyouDelete(1)
            ' A deleted tag has no title or programs, and its icons are reset to "0".
            Assert.Null(kousei_tag_title(1))
            Assert.Null(kousei_tag_programid(1, 0))
            Assert.Equal("0", kousei_tag_programicon(1, 0))
            ' The copy replaced tag 0's font name as well.
            Assert.NotEqual("Serif", kousei_tag_fontname(0))
        End Using
    End Sub

    <Theory>
    <InlineData("C:\app\run.exe -a -b", "C:\app\run.exe", "-a|-b")>
    <InlineData("  C:\app\run.exe  ", "C:\app\run.exe", Nothing)>
    <InlineData("/tmp/x/my tools/hello", "/tmp/x/my tools/hello", Nothing)>
    <InlineData("/tmp/x/my tools/hello a b", "/tmp/x/my tools/hello", "a|b")>
    <InlineData("notepad.exe", "notepad.exe", Nothing)>
    Public Sub GetArgumentsSplitsTheFileFromItsArguments(ByVal line As String, ByVal file As String, ByVal args As String)
        Dim name As String = Nothing
        Dim found() As String = Nothing
        Global.Launcher.Launcher.GetArguments(line, name, found)
        Assert.Equal(file, name)
        ' The arguments are joined with "|" so that they compare with one string, and no array
        ' compares equal to Nothing.
        Assert.Equal(args, If(found Is Nothing, Nothing, String.Join("|", found)))
    End Sub

    <Fact>
    Public Sub TheInstallChecksFollowTheZeroOneNineRule()
        Using flasm As New RegistryState("Software\SHARP\flasmmaker")
            ' A Type target makes CallPrivate call the shared method with no instance.
            Dim check As Func(Of Object) = Function() LauncherSettings.CallPrivate(GetType(Global.Launcher.Launcher), "FlasmmakerInstalledCheck")
            flasm.Remove()
            ' With the key missing the check gives 9; "0" gives 0 even without a folder, and "1"
            ' gives 1 only together with FlasmDir; any other serial gives 9.
            Assert.Equal(9, check())
            flasm.SetValues("FlasmSNo", "0")
            Assert.Equal(0, check())
            flasm.SetValues("FlasmSNo", "1")
            Assert.Equal(9, check())
            flasm.SetValues("FlasmSNo", "1", "FlasmDir", "/opt/flasm")
            Assert.Equal(1, check())
            flasm.SetValues("FlasmSNo", "2", "FlasmDir", "/opt/flasm")
            Assert.Equal(9, check())
        End Using
    End Sub

    <Fact>
    Public Sub TheSerialFormRefusesEachWrongEntry()
        Using ais1 As New RegistryState("Software\SHARP\ais1")
            ais1.SetValues("ais1SNo", "0")
            Using form As New Form_SerialNoIn()
                form.Show()
                ' The cases are each field left empty in turn, a seven-digit number, and two
                ' eight-digit numbers other than 10012344; each must give exactly one box and
                ' leave the form open.
                For Each entry As String() In {({"", "Co", "10012344"}), ({"Me", "", "10012344"}), ({"Me", "Co", ""}),
                                                ({"Me", "Co", "1001234"}), ({"Me", "Co", "11012344"}), ({"Me", "Co", "10012345"})}
                    form.TextName.Text = entry(0)
                    form.TextCo.Text = entry(1)
                    form.TextSerialNo.Text = entry(2)
                    Using closer As New ModalCloser()
                        form.BtnOk.PerformClick()
                        Assert.Single(closer.Titles)
                    End Using
                    Assert.True(form.Visible)
                Next
                ' A wrong TextSeihinNo is refused even with the number that the empty-field cases
                ' used.
                form.TextSeihinNo.Text = "other"
                form.TextSerialNo.Text = "10012344"
                Using closer As New ModalCloser()
                    form.BtnOk.PerformClick()
                    Assert.Single(closer.Titles)
                End Using
            End Using
            ' Nothing refused was registered.
            Assert.Equal("0", ais1.Read("ais1SNo"))
        End Using
    End Sub

    <Fact>
    Public Sub TheSettingsDialogsRefuseBadInput()
        Using settings As New LauncherSettings()
            settings.LoadTemplate("Tools", "Web")
            Using form As New Form_Base_Settings()
                form.Show()
                For Each bad As String() In {({"Txt_yokotag_width", ""}), ({"Txt_tatetag_height", "9"}), ({"Txt_yokotag_height", "501"}), ({"Txt_icon_sukimaWidth", "101"})}
                    Dim box As TextBox = CType(form.Controls.Find(bad(0), True)(0), TextBox)
                    Dim good As String = box.Text
                    ' The good text is restored after each case so that the next one fails only on
                    ' its own field.
                    box.Text = bad(1)
                    Using closer As New ModalCloser()
                        form.BtnOK.PerformClick()
                        Assert.Single(closer.Titles)
                    End Using
                    Assert.True(form.Visible, bad(0))
                    box.Text = good
                Next
            End Using

            ' This image is set so that the image-file case can show that it is cleared.
            IconImage(0, 0) = SystemIcons.Application
            Using form As New Form_PG_Settings()
                form.Show()
                form.TxtPgID.Text = "/no/such/program"
                Using closer As New ModalCloser()
                    form.BtnOK.PerformClick()
                    Assert.Equal({"入力エラー"}, closer.Titles)
                End Using
                ' A program path that does not exist stores nothing.
                Assert.Null(kousei_tag_programid(0, 0))

                ' A secure web address is taken; an image file as the icon stores no program icon.
                Dim png As String = Path.Combine(settings.Folder, "icon.png")
                Using image As New Bitmap(2, 2)
                    image.Save(png)
                End Using
                form.TxtPgID.Text = "https://example.jp/"
                form.TxtIcon.Text = png
                Using closer As New ModalCloser()
                    form.BtnOK.PerformClick()
                    Assert.Empty(closer.Titles)
                End Using
                Assert.Equal("https://example.jp/", kousei_tag_programid(0, 0))
                Assert.Null(IconImage(0, 0))
            End Using

            Using form As New Form_Tag_Settings()
                form.Show()
                ' An empty title and the title of the other tag are each refused with one box, so
                ' tag 0 keeps "Tools".
                For Each title As String In {"", "Web"}
                    form.TxtTitle.Text = title
                    Using closer As New ModalCloser()
                        form.BtnOK.PerformClick()
                        Assert.Single(closer.Titles)
                    End Using
                Next
                Assert.Equal("Tools", kousei_tag_title(0))
                kousei_tag_title(0) = "アイスワン"
                form.TxtTitle.Text = "Renamed"
                Using closer As New ModalCloser()
                    form.BtnOK.PerformClick()
                End Using
                ' The dialog puts that title back into the box instead of accepting the new name.
                Assert.Equal("アイスワン", form.TxtTitle.Text)
                form.TxtTitle.Text = "アイスワン"
                ' No closer here: OK with the title unchanged must open no box.
                form.BtnOK.PerformClick()
                Assert.Equal(DialogResult.OK, form.DialogResult)
            End Using
        End Using
    End Sub
End Class
