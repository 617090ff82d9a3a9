''' <summary>
''' Edits one tag's settings, chosen by TagsIndex, in the shared kousei_tag_* arrays: its title, one
''' of ten background images, and its font, style and colour. Load copies the stored values into the
''' form's fields. The image combo and the font dialog then change those fields, and each change
''' repaints a preview through Tag_SaiByouga. Nothing is written back until OK passes Naiyou_Check;
''' Tekiyou then copies the title and fields into the arrays, and the form closes with
''' DialogResult.OK. kousei_hyouji_ichi ("T", "B", "L" or "R") sets the preview size, the image
''' rotation and the text direction.
''' </summary>
Public Class Form_Tag_Settings
    ''' <summary>
    ''' Two-digit image number from "01" to "10", set from the combo index and passed to
    ''' ImageFolderKensaku to find the image folder.
    ''' </summary>
    Dim ImageFileNo As String
    Dim ImageFile As String
    Dim FontName As String
    Dim FontSize As Single
    Dim FontStyle As FontStyle
    Dim FontColor As Color

    Private Sub Form_UserSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Assigning new empty ContextMenu objects replaces the default right-click edit menu of
        ' both controls with an empty one.
        Me.TxtTitle.ContextMenu = New ContextMenu
        Me.ComboImage1.ContextMenu = New ContextMenu
        Me.TxtTitle.Text = kousei_tag_title(TagsIndex) 'タグインデックスを元にタグ情報を読み込む

        ' Top and bottom positions use the horizontal tag size; any other value uses the vertical
        ' one.
        If kousei_hyouji_ichi = "T" Or kousei_hyouji_ichi = "B" Then
            Me.Picturebox1.Width = kousei_yokotag_width
            Me.Picturebox1.Height = kousei_yokotag_height
        Else
            Me.Picturebox1.Width = kousei_tatetag_width
            Me.Picturebox1.Height = kousei_tatetag_height
        End If

        FontName = kousei_tag_fontname(TagsIndex)
        FontSize = kousei_tag_fontsize(TagsIndex)
        FontStyle = kousei_tag_fontstyle(TagsIndex)
        ' The stored colour is text laid out as "AAA;RRR;GGG;BBB", with three-digit fields at
        ' offsets 0, 4, 8 and 12, the same layout Tekiyou writes; for example "255;000;128;064"
        ' gives alpha 255, red 0, green 128 and blue 64.
        FontColor = System.Drawing.Color.FromArgb(CType(kousei_tag_fontcolor(TagsIndex).Substring(0, 3), Byte), CType(kousei_tag_fontcolor(TagsIndex).Substring(4, 3), Byte), CType(kousei_tag_fontcolor(TagsIndex).Substring(8, 3), Byte), CType(kousei_tag_fontcolor(TagsIndex).Substring(12, 3), Byte))
        ImageFileNo = kousei_tag_image(TagsIndex)

        Me.ComboImage1.ImageList = Me.ImageList1
        ' The ten entries map index 0-9 to image numbers 01-10; the initial selection sets the
        ' index to the stored number minus one ("03" gives 2), which raises SelectedIndexChanged
        ' and sets ImageFileNo again.
        Me.ComboImage1.Items.AddRange(New Object() {"イメージ01", "イメージ02", "イメージ03", "イメージ04", "イメージ05", "イメージ06", "イメージ07", "イメージ08", "イメージ09", "イメージ10"})
        '初期値を選択
        Me.ComboImage1.SelectedIndex = CInt(ImageFileNo) - 1
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' A failed check leaves the form open with nothing saved; only a passing check writes the
        ' settings.
        If Naiyou_Check() = True Then
            Tekiyou()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Cancel only closes the form, so the edited fields are discarded and the arrays keep their
    ''' old values.
    ''' </summary>
    Private Sub BtnCAN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCAN.Click
        Me.Close()
    End Sub

    Private Sub Tekiyou()

        kousei_tag_title(TagsIndex) = Me.TxtTitle.Text
        kousei_tag_image(TagsIndex) = ImageFileNo
        kousei_tag_fontname(TagsIndex) = FontName
        kousei_tag_fontsize(TagsIndex) = FontSize
        kousei_tag_fontstyle(TagsIndex) = FontStyle
        ' Each ARGB channel is zero-padded to three digits and joined with semicolons, e.g. A=255,
        ' R=0, G=128, B=64 becomes "255;000;128;064", matching the fixed offsets read in Load.
        kousei_tag_fontcolor(TagsIndex) = Format(FontColor.A, "000") & ";" & Format(FontColor.R, "000") & ";" & Format(FontColor.G, "000") & ";" & Format(FontColor.B, "000")

    End Sub

    Private Function Naiyou_Check() As Boolean
        If Me.TxtTitle.Text = Nothing Then
            MsgBox("タイトル入力してください。", MsgBoxStyle.Exclamation)
            Me.TxtTitle.Focus()
            Return False
        End If

        ' A tag whose stored title is one of three reserved names must keep it; an edited title is
        ' put back and the check fails, so the user has to press OK again.
        If kousei_tag_title(TagsIndex) = "FLASMMAKER" And Me.TxtTitle.Text <> "FLASMMAKER" Then
            MsgBox("このタグのタイトルは変更できません。" & Chr(13) & "FLASMMAKERに戻します。", MsgBoxStyle.Exclamation)
            Me.TxtTitle.Text = "FLASMMAKER"
            Me.TxtTitle.Focus()
            Return False
        End If

        If kousei_tag_title(TagsIndex) = "ACCESSMAKER" And Me.TxtTitle.Text <> "ACCESSMAKER" Then
            MsgBox("このタグのタイトルは変更できません。" & Chr(13) & "ACCESSMAKERに戻します。", MsgBoxStyle.Exclamation)
            Me.TxtTitle.Text = "ACCESSMAKER"
            Me.TxtTitle.Focus()
            Return False
        End If

        If kousei_tag_title(TagsIndex) = "アイスワン" And Me.TxtTitle.Text <> "アイスワン" Then
            MsgBox("このタグのタイトルは変更できません。" & Chr(13) & "アイスワンに戻します。", MsgBoxStyle.Exclamation)
            Me.TxtTitle.Text = "アイスワン"
            Me.TxtTitle.Focus()
            Return False
        End If

        ' Titles must be unique across indices 0 through kousei_maxtagsu inclusive, skipping the
        ' tag being edited and any slot titled "新しいタグ", so that title itself is never rejected as
        ' a duplicate.
        Dim L As Integer
        For L = 0 To kousei_maxtagsu
            If kousei_tag_title(L) <> "新しいタグ" Then
                If Not L = TagsIndex Then
                    If Me.TxtTitle.Text = kousei_tag_title(L) Then
                        MsgBox("同じタイトルのタグが存在します。" & Chr(13) & "タイトルを変更してください。", MsgBoxStyle.Exclamation)
                        Me.TxtTitle.Focus()
                        Return False
                    End If
                End If
            End If
        Next
        Return True
    End Function

    Private Sub BtnFontChange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnFontChange.Click
        Dim Font2 As New FontDialog()

        With Font2
            ' The dialog opens on the current font and colour fields, so cancelling leaves them as
            ' they were.
            .Font = New System.Drawing.Font(FontName, FontSize, FontStyle)
            .Color = FontColor
            .FontMustExist = True 'フォントがない場合にエラーメッセージを表示する
            .AllowVerticalFonts = False
            .ShowEffects = True '取り消し線や下線、文字色の指定コントロールを表示する
            .ShowColor = True '色の設定を可能とする
            .FixedPitchOnly = False

            .AllowVectorFonts = True

            Dim dlgResult As DialogResult = .ShowDialog()
            ' Any result other than Cancel adopts the chosen font and colour; the preview is
            ' redrawn either way.
            If dlgResult <> DialogResult.Cancel Then
                FontName = .Font.Name
                FontSize = .Font.Size
                FontStyle = .Font.Style
                FontColor = Font2.Color
            End If

        End With
        System.Windows.Forms.Application.DoEvents()
        Tag_SaiByouga()
    End Sub

    Private Sub Tag_SaiByouga()

        If ImageFileNo = Nothing Then
            Exit Sub
        End If

        Try
            ' The path is relative to the working directory, with backslashes turned into the
            ' platform's separator.
            Dim strFilepath As String = ("Image\" & ImageFolderKensaku(ImageFileNo) & "\Tag_01.png").Replace("\"c, IO.Path.DirectorySeparatorChar) 'ワークディレクトリ相対パス
            Dim MyBitmap As New Bitmap(strFilepath) 'イメージファイルのインスタンスを生成
            ' The image is rotated to match the tag's edge: 180 degrees for top, unchanged for
            ' bottom, 90 for left and 270 for right; any other value leaves it unrotated.
            Select Case kousei_hyouji_ichi
                Case "T"
                    MyBitmap.RotateFlip(RotateFlipType.Rotate180FlipNone)
                Case "B"
                Case "L"
                    MyBitmap.RotateFlip(RotateFlipType.Rotate90FlipNone)
                Case "R"
                    MyBitmap.RotateFlip(RotateFlipType.Rotate270FlipNone)
            End Select

            'イメージファイルを再貼り付け
            Dim g As Graphics = Picturebox1.CreateGraphics()
            ' Multiplying the box-to-image ratio back by the image size gives the box size, so the
            ' image is stretched to fill the PictureBox; CreateGraphics draws straight onto its
            ' surface rather than into its Image.
            g.DrawImage(MyBitmap, 0, 0, CSng(Picturebox1.Width / MyBitmap.Width) * MyBitmap.Width, CSng(Picturebox1.Height / MyBitmap.Height) * MyBitmap.Height)


            'テキストのベースファイルを貼り付ける
            Dim sf As StringFormat  'テキストの配置情報
            sf = New StringFormat()
            Dim MyFont As Font      'フォントオブジェクト
            MyFont = New Font(FontName, FontSize, FontStyle)
            Dim MyRectF As RectangleF = New RectangleF(0, 0, Picturebox1.Width, Picturebox1.Height) 'イメージファイルの範囲
            Dim Brush1 As SolidBrush = New SolidBrush(FontColor) 'フォントブラシ色
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center

            ' With an empty title only the background is drawn, and every GDI object is still
            ' disposed before leaving.
            If Me.TxtTitle.Text = Nothing Then
                MyBitmap.Dispose()
                g.Dispose()
                MyFont.Dispose()
                Brush1.Dispose()
                sf.Dispose()
                Exit Sub
            End If


            ' Horizontal tags use DirectionRightToLeft and vertical ones use DirectionVertical,
            ' both centred in the whole box.
            If kousei_hyouji_ichi = "T" Or kousei_hyouji_ichi = "B" Then
                sf.FormatFlags = StringFormatFlags.DirectionRightToLeft '横
                g.DrawString(Me.TxtTitle.Text, MyFont, Brush1, MyRectF, sf)
            Else
                sf.FormatFlags = StringFormatFlags.DirectionVertical '縦
                g.DrawString(Me.TxtTitle.Text, MyFont, Brush1, MyRectF, sf)
            End If

            MyBitmap.Dispose()
            g.Dispose()
            MyFont.Dispose()
            Brush1.Dispose()
            sf.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TxtTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTitle.TextChanged
        ' DoEvents lets pending messages be handled before the preview is redrawn with the new
        ' text.
        System.Windows.Forms.Application.DoEvents()
        Tag_SaiByouga()
    End Sub

    Private Sub TxtTitle_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTitle.GotFocus
        System.Windows.Forms.Application.DoEvents()
        Tag_SaiByouga()
    End Sub

    Private Sub ComboImage1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboImage1.SelectedIndexChanged
        ' The zero-based index becomes a two-digit number: index 0 gives "01" and index 9 gives
        ' "10".
        ImageFileNo = Format(ComboImage1.SelectedIndex + 1, "00")
        System.Windows.Forms.Application.DoEvents()
        Tag_SaiByouga()
    End Sub

    Private Sub Picturebox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picturebox1.Paint
        ' Because the preview is drawn directly on the surface, it is redrawn on every Paint so a
        ' system repaint does not erase it.
        Tag_SaiByouga()
    End Sub

End Class
