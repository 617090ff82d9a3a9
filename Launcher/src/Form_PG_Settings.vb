''' <summary>
''' Edits one launcher entry (its display name, program ID and icon setting), which is held in
''' shared arrays at position TagsIndex, IconsIndex. On load, the stored values are copied into the
''' text boxes. Any change to the program ID or icon refreshes the preview through IconDisplay,
''' which also replaces savIconImage. Nothing is written back until OK passes Naiyou_Check. Tekiyou
''' then copies the boxes and savIconImage into the arrays, so closing any other way leaves the
''' entry unchanged.
''' </summary>
Public Class Form_PG_Settings

    ''' <summary>
    ''' Icon that Tekiyou stores for the entry. It starts as the stored icon and is replaced on
    ''' every IconDisplay call.
    ''' </summary>
    Dim savIconImage As Icon

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub Form_UserSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TxtPgName.ContextMenu = New ContextMenu '右クリックメニューを無効

        TxtPgID.ContextMenu = New ContextMenu

        TxtPgName.Text = kousei_tag_programname(TagsIndex, IconsIndex)
        TxtPgID.Text = kousei_tag_programid(TagsIndex, IconsIndex)
        TxtIcon.Text = kousei_tag_programicon(TagsIndex, IconsIndex)

        savIconImage = IconImage(TagsIndex, IconsIndex)

        ' This overwrites the savIconImage just read, recomputing it from the loaded settings.
        IconDisplay()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' The entry is written back and OK returned only when the check passes. On failure, the
        ' dialog stays open with focus on the program ID.
        If Naiyou_Check() = True Then
            Tekiyou()

            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub

    Private Sub BtnCAN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCAN.Click
        ' Tekiyou is skipped here, so the shared arrays keep their previous values.
        Close()
    End Sub

    Private Sub IconDisplay()
        ' "0" means the preview comes from the program's own icon. Any other value is the path of
        ' an image file, and if that file fails to load, the previous preview stays. The icon to
        ' store follows the setting either way; for an image file it is Nothing, as at start.
        savIconImage = IconSyutoku(TxtPgID.Text, TxtIcon.Text)
        If TxtIcon.Text = "0" Then
            ' A second icon is fetched because this one is disposed after copying, while
            ' savIconImage must stay usable for Tekiyou.
            Dim copIcon As Icon = IconSyutoku(TxtPgID.Text, TxtIcon.Text)
            Clear_Image(PictIcon)

            Try
                PictIcon.Image = New Bitmap(copIcon.ToBitmap)
                copIcon.Dispose()
            Catch ex As Exception
                ' If the icon could not be fetched or converted, the preview is left empty.
                PictIcon.Image = Nothing
            End Try
        Else
            Try
                ' The previous preview is released once the new image has loaded.
                Dim bmp As New Bitmap(TxtIcon.Text)
                Clear_Image(PictIcon)
                PictIcon.Image = bmp
            Catch ex As Exception
            End Try
        End If

    End Sub

    Private Sub Tekiyou()
        kousei_tag_programname(TagsIndex, IconsIndex) = TxtPgName.Text
        kousei_tag_programid(TagsIndex, IconsIndex) = TxtPgID.Text
        kousei_tag_programicon(TagsIndex, IconsIndex) = TxtIcon.Text
        IconImage(TagsIndex, IconsIndex) = savIconImage
    End Sub

    Private Function Naiyou_Check() As Boolean

        ' In Visual Basic an empty string compares equal to Nothing, so blank input is rejected
        ' here.
        If TxtPgID.Text = Nothing Then
            MsgBox("プログラムＩＤを入力してください。", MsgBoxStyle.Exclamation)
            TxtPgID.Focus()
            Return False
        End If

        Dim argu() As String
        Dim filepath As String

        Launcher.GetArguments(TxtPgID.Text, filepath, argu)

        ' Text of five or more characters that starts with "http:" or "https:" skips the
        ' existence check. Shorter text is always checked as a file or folder.
        If (filepath.Length < 5) = False Then

            If (filepath.ToString.Substring(0, 5) <> "http:") = True And filepath.StartsWith("https:") = False Then
                If (System.IO.File.Exists(filepath)) = False And (IO.Directory.Exists(filepath)) = False Then
                    MsgBox("ファイルが存在しません。" & vbCr & vbCr & _
                           "正しいプログラムＩＤを入力してください。", MsgBoxStyle.Exclamation, "入力エラー")
                    TxtPgID.Focus()
                    Return False
                End If
            End If

        Else

            If (System.IO.File.Exists(filepath)) = False And (IO.Directory.Exists(filepath)) = False Then
                MsgBox("ファイルが存在しません。" & vbCr & vbCr & _
                       "正しいプログラムＩＤを入力してください。", MsgBoxStyle.Exclamation, "入力エラー")
                TxtPgID.Focus()
                Return False
            End If

        End If

        ' Refreshes the preview and savIconImage from the validated text before Tekiyou stores
        ' them.
        PictIcon_Icon_Display()

        Return True

    End Function

    Private Sub BtnPGchange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPGchange.Click
        With OpenFileDialog1
            .CheckFileExists = True
            .RestoreDirectory = True

            .Filter = "すべてのファイル(*.*)|*.*"
            .FilterIndex = 1

            If .ShowDialog() = DialogResult.OK Then
                TxtPgID.Text = .FileName
                ' "0" switches the icon to the chosen program's own, replacing any earlier image
                ' path.
                TxtIcon.Text = "0"
                PictIcon_Icon_Display()
            End If

        End With
    End Sub

    Private Sub PictIcon_Icon_Display()

        IconDisplay()

    End Sub

    Private Sub BtnICONchange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnICONchange.Click
        With OpenFileDialog1
            .CheckFileExists = True
            .RestoreDirectory = True

            .Filter = "使用できるファイル(*.png;*.ico;*.jpeg;*.jpg;*.gif;*.bmp)|*.png;*.ico;*.jpeg;*.jpg;*.gif;*.bmp"
            .FilterIndex = 1

            If .ShowDialog() = DialogResult.OK Then

                Try
                    ' Loading here only tests the file. On failure, TxtIcon and savIconImage stay
                    ' unchanged; on success, IconDisplay reloads the preview from the new path.
                    PictIcon.Image = New Bitmap(.FileName)
                Catch ex As Exception
                    MsgBox("アイコンとして使用できるファイル形式ではありません。", MsgBoxStyle.Exclamation, "形式チェック")
                    Exit Sub
                End Try

                TxtIcon.Text = .FileName
                IconDisplay()
            End If

        End With
    End Sub

    Private Sub TxtPgID_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPgID.LostFocus
        ' A program ID typed by hand refreshes the preview once the box loses focus.
        PictIcon_Icon_Display()
    End Sub

End Class
