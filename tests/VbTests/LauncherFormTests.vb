Imports System.IO
Imports Launcher

''' <summary>The launcher window's jobs, on a settings file of the test's own.</summary>
Public Class LauncherFormTests
    Implements IDisposable

    ''' <summary>
    ''' Created first: the program path below is built from its folder.
    ''' </summary>
    Private ReadOnly settings As New LauncherSettings()
    ''' <summary>
    ''' The space in "my tools" makes the start in the icon test succeed only if the whole path is
    ''' kept as the file, with "a b" taken as its arguments.
    ''' </summary>
    Private ReadOnly program As String = Path.Combine(settings.Folder, "my tools", "hello")
    Private ReadOnly mark As String = program & ".args"
    Private form As Form_Launcher

    Public Sub New()
        settings.LoadTemplate("Tools", "Web")
        ' The strip starts at the bottom edge, left-aligned; tag 1 ("Web") gets two programs: the
        ' script and /bin/true.
        kousei_hyouji_ichi = "B"
        kousei_yori_houkou = "left"
        kousei_tag_programname(1, 0) = "Touch"
        Directory.CreateDirectory(Path.GetDirectoryName(program))
        ' The script writes its arguments to "$0.args", which is mark, so the test can see that it
        ' ran and what it was passed.
        File.WriteAllText(program, "#!/bin/sh" & vbLf & "echo ""$@"" > ""$0.args""" & vbLf)
        ' Waits for chmod so that the script can be run before the window is created.
        Process.Start("chmod", "+x """ & program & """").WaitForExit()
        kousei_tag_programid(1, 0) = program & " a b"
        kousei_tag_programname(1, 1) = "Other"
        kousei_tag_programid(1, 1) = "/bin/true"
        form = New Form_Launcher()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The settings go last because their Dispose deletes the folder holding the script and the
        ' settings file.
        form.Dispose()
        settings.Dispose()
    End Sub

    ''' <summary>
    ''' Reads element index of a private kTags array ("Tags" or "Icons") by reflection. The
    ''' rectangle is in the coordinates that the mouse handlers receive; form.Left and form.Top are
    ''' added to make a screen point.
    ''' </summary>
    Private Function Slot(ByVal field As String, ByVal index As Integer) As Rectangle
        Dim item As Form_Launcher.kTags = CType(CType(LauncherSettings.GetPrivate(form, field), Array).GetValue(index), Form_Launcher.kTags)
        Return New Rectangle(item.X, item.Y, item.Width, item.Height)
    End Function

    Private Sub Mouse(ByVal what As String, ByVal button As MouseButtons, ByVal at As Point)
        ' Calls the protected OnMouseDown/Move/Up directly with one click and no wheel delta, so
        ' no real input is needed.
        LauncherSettings.CallPrivate(form, "OnMouse" & what, New MouseEventArgs(button, 1, at.X, at.Y, 0))
    End Sub

    Private Shared Function Center(ByVal area As Rectangle) As Point
        ' Uses integer halves: Rectangle(10, 20, 31, 40) gives (25, 40).
        Return New Point(area.X + area.Width \ 2, area.Y + area.Height \ 2)
    End Function

    <Fact>
    Public Sub TheStripDocksAtEachEdgeAndAlignment()
        Dim screen As Rectangle = System.Windows.Forms.Screen.GetWorkingArea(form)
        ' Covers all 12 edge and alignment pairs. Tag_size_set recomputes the strip size for the
        ' edge before GamenHyoji places the window.
        For Each edge As String In {"T", "B", "L", "R"}
            For Each align As String In {"left", "center", "right"}
                kousei_hyouji_ichi = edge
                kousei_yori_houkou = align
                LauncherSettings.CallPrivate(form, "Tag_size_set")
                form.GamenHyoji(TagsIndex)
                Dim across As Integer = If(edge = "T" Or edge = "B", form.Left, form.Top)
                Dim room As Integer = If(edge = "T" Or edge = "B", screen.Width - form.Width, screen.Height - form.Height)
                ' CInt rounds halves to even: room 101 expects 50, and room 103 expects 52.
                Assert.Equal(If(align = "left", 0, If(align = "right", room, CInt(room / 2))), across)
                Select Case edge
                    Case "T" : Assert.Equal(0, form.Top)
                    Case "B" : Assert.Equal(screen.Height - form.Height, form.Top)
                    Case "L" : Assert.Equal(0, form.Left)
                    Case "R" : Assert.Equal(screen.Width - form.Width, form.Left)
                End Select
            Next
        Next
        ' After the loop the strip is on the right edge, where the two tags stand one above the
        ' other.
        Assert.Equal(kousei_tatetag_height * 2, form.Height)
    End Sub

    <Fact>
    Public Sub TheIconAreaComesOnEnterAndClickingATagThenAnIconStartsItsProgram()
        Dim stripOnly As Integer = form.Height
        ' Entering opens the icon area below the strip, making the window taller.
        LauncherSettings.CallPrivate(form, "OnMouseEnter", EventArgs.Empty)
        Assert.True(form.Height > stripOnly)
        ' A leave reported with the cursor still on the tag strip keeps the icon area.
        Cursor.Position = New Point(form.Left + Center(Slot("Tags", 0)).X, form.Top + Center(Slot("Tags", 0)).Y)
        LauncherSettings.CallPrivate(form, "OnMouseLeave", EventArgs.Empty)
        Assert.True(form.Height > stripOnly)

        ' Pressing tag 1 selects it, and its icons are the script and /bin/true.
        Mouse("Down", MouseButtons.Left, Center(Slot("Tags", 1)))
        Assert.Equal(1, TagsIndex)
        ' A program that cannot be started is reported in a message box.
        Using closer As New ModalCloser()
            Mouse("Down", MouseButtons.Left, Center(Slot("Icons", 0)))
            ' No title means no error box opened, so the script was started.
            Assert.Empty(closer.Titles)
        End Using
        Dim waited As Integer = 0
        ' The script's echo ends its line once the arguments are written.
        While Not (File.Exists(mark) AndAlso File.ReadAllText(mark).EndsWith(vbLf)) And waited < 100
            Threading.Thread.Sleep(50)
            waited += 1
        End While
        ' Trim removes echo's line feed.
        Assert.Equal("a b", File.ReadAllText(mark).Trim())

        Cursor.Position = New Point(form.Left + Center(Slot("Icons", 1)).X, form.Top + Center(Slot("Icons", 1)).Y)
        ' ToolTipSet reads the real cursor position, so the cursor is placed over icon 1 first.
        LauncherSettings.CallPrivate(form, "ToolTipSet")
        Assert.Equal("Other", form.ToolTip1.GetToolTip(form))
        Assert.True(CBool(LauncherSettings.GetPrivate(form, "IconKakudaiSW")))

        Cursor.Position = New Point(form.Left - 50, form.Top - 50)
        ' With the cursor 50 pixels outside the window, a leave collapses it back to the strip
        ' alone.
        LauncherSettings.CallPrivate(form, "OnMouseLeave", EventArgs.Empty)
        Assert.Equal(stripOnly, form.Height)
    End Sub

    <Fact>
    Public Sub SettingModeEditsTagsAndIconsAndSavesOnReturn()
        ' Shift+F12 asks twice, and both boxes have the same title; the Yes and then the OK answer
        ' switch to setting mode.
        Using closer As New ModalCloser(DialogResult.Yes, DialogResult.OK)
            LauncherSettings.CallPrivate(form, "OnKeyDown", New KeyEventArgs(Keys.F12 Or Keys.Shift))
            Assert.Equal({"モードの切替", "モードの切替"}, closer.Titles)
        End Using
        Assert.Equal("setting", kousei_kidou_mode)

        ' Drop a file: it becomes the tag's next icon.
        Dim data As New DataObject(DataFormats.FileDrop, New String() {"/usr/bin/env"})
        ' Tag 0 ("Tools") had no programs, so the dropped file fills slot 0, named by its file
        ' name without the folder.
        LauncherSettings.CallPrivate(form, "OnDragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.Equal("/usr/bin/env", kousei_tag_programid(0, 0))
        Assert.Equal("env", kousei_tag_programname(0, 0))

        ' Drag the first tag past the second.
        Dim start As Point = Center(Slot("Tags", 0))
        Mouse("Down", MouseButtons.Left, start)
        ' Releasing 5 pixels past tag 1's right edge swaps the two tags. The selection follows the
        ' moved tag to index 1, and its program moves with it.
        Dim target As New Point(Slot("Tags", 1).Right + 5, start.Y)
        Mouse("Move", MouseButtons.Left, target)
        Mouse("Up", MouseButtons.Left, target)
        Assert.Equal({"Web", "Tools"}, {kousei_tag_title(0), kousei_tag_title(1)})
        Assert.Equal(1, TagsIndex)
        Assert.Equal("/usr/bin/env", kousei_tag_programid(1, 0))

        ' Drag an icon of "Web" (now tag 0) behind the other.
        Mouse("Down", MouseButtons.Left, Center(Slot("Tags", 0)))
        ' A click selects "Web" so that its icons are the ones shown.
        Mouse("Up", MouseButtons.Left, Center(Slot("Tags", 0)))
        Dim icon As Point = Center(Slot("Icons", 0))
        Mouse("Down", MouseButtons.Left, icon)
        Dim behind As New Point(Slot("Icons", 1).Right + 5, icon.Y)
        Mouse("Move", MouseButtons.Left, behind)
        Mouse("Up", MouseButtons.Left, behind)
        ' Dropping icon 0 past icon 1 swaps "Touch" and "Other".
        Assert.Equal({"Other", "Touch"}, {kousei_tag_programname(0, 0), kousei_tag_programname(0, 1)})

        ' Tag menu: insert on the right (its properties dialog opens), then delete a tag.
        Using closer As New ModalCloser()
            ' Inserting on the right puts the new tag at index 1, next to the selected tag 0.
            form.MenuItemTagRightInsert.PerformClick()
            Assert.Equal({"タグのプロパティ"}, closer.Titles)
        End Using
        Assert.Equal({"Web", "新しいタグ", "Tools"}, {kousei_tag_title(0), kousei_tag_title(1), kousei_tag_title(2)})
        Using closer As New ModalCloser(DialogResult.Yes)
            ' The delete, confirmed with Yes, removes the inserted tag, and the later tags shift
            ' back.
            form.MenuItemTagDelete.PerformClick()
        End Using
        Assert.Equal({"Web", "Tools"}, {kousei_tag_title(0), kousei_tag_title(1)})
        TagsIndex = 0
        Using closer As New ModalCloser(DialogResult.Yes)
            ' The Yes answer closes the properties dialog that the insert opens.
            form.MenuItemTagLeftInsert.PerformClick()
        End Using
        Assert.Equal({"新しいタグ", "Web", "Tools"}, {kousei_tag_title(0), kousei_tag_title(1), kousei_tag_title(2)})

        ' Icon menu: delete the first icon of "Web".
        TagsIndex = 1
        form.GamenHyoji(TagsIndex)
        Dim first As Point = Center(Slot("Icons", 0))
        ' The real cursor and a buttonless move are both set so that the icon under the pointer is
        ' known before the click.
        Cursor.Position = New Point(form.Left + first.X, form.Top + first.Y)
        Mouse("Move", MouseButtons.None, first)
        Mouse("Down", MouseButtons.Left, first)
        Mouse("Up", MouseButtons.Left, first)
        Assert.Equal(0, IconsIndex)
        Using closer As New ModalCloser(DialogResult.Yes)
            form.MenuItemIconDelete.PerformClick()
        End Using
        ' Deleting icon 0 shifts "Touch" into slot 0 and leaves slot 1 empty.
        Assert.Equal("Touch", kousei_tag_programname(1, 0))
        Assert.Null(kousei_tag_programid(1, 1))

        ' Back to run mode saves.
        Using closer As New ModalCloser(DialogResult.Yes, DialogResult.OK)
            ' Leaving setting mode writes the settings file.
            LauncherSettings.CallPrivate(form, "OnKeyDown", New KeyEventArgs(Keys.F12 Or Keys.Shift))
        End Using
        Assert.Equal("normal", kousei_kidou_mode)
        Dim saved As String = File.ReadAllText(module_kousei.appConfigPath)
        ' Keys are one-based and padded with asterisks: kousei_tag_programname(1, 0) is stored as
        ' "tag_programname***0201".
        Assert.Contains("""tag_title*********02"" value=""Web""", saved)
        Assert.Contains("""tag_programname***0201"" value=""Touch""", saved)
    End Sub

    <Fact>
    Public Sub TheTrayMenuChangesTheUserSettingsShowsTheVersionAndSavesOnExit()
        Using closer As New ModalCloser()
            ' The dialog is shown modally, so its fields are set from the closer just before it
            ' would be closed.
            closer.BeforeClose = Sub(f)
                                     CType(f, Form_UserSetting).RadioButtonLeft.Checked = True
                                     CType(f, Form_UserSetting).BtnOK.PerformClick()
                                 End Sub
            form.MenuItemUserSetting.PerformClick()
        End Using
        Assert.Equal("L", kousei_hyouji_ichi)
        ' The user settings are written to the file as soon as the dialog closes.
        Assert.Contains("""hyouji_ichi"" value=""L""", File.ReadAllText(module_kousei.appConfigPath))

        Dim product As String = Nothing
        Using closer As New ModalCloser()
            ' The label text is read before the version window closes.
            closer.BeforeClose = Sub(f) product = f.Controls.Find("Label90", True)(0).Text
            form.MenuItemVersion.PerformClick()
        End Using
        Assert.Equal("Launcher", product)

        ' Exit ends the launcher's message loop, as it does when the launcher runs.
        kousei_tag_title(1) = "Changed"
        ' The timer ticks only inside Application.Run's message loop. The End item then saves the
        ' settings and ends the loop, so Run returns.
        Using exitLater As New Timer With {.Interval = 100}
            AddHandler exitLater.Tick, Sub()
                                           exitLater.Stop()
                                           form.MenuItemEnd.PerformClick()
                                       End Sub
            exitLater.Start()
            Application.Run(form)
        End Using
        ' The title changed just before the run reaches the file only through the save on exit.
        Assert.Contains("""tag_title*********02"" value=""Changed""", File.ReadAllText(module_kousei.appConfigPath))
    End Sub
End Class
