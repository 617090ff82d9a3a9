' Runs a launcher window docked to one screen edge: a strip of tabs (tags), plus an icon panel
' beside it, with each tag holding its own set of program entries in shared configuration arrays.
' GamenHyoji is the central redraw: it sizes the form, places it on the working area, wipes it to
' the transparency key colour, draws the icon panel and then the tags, and many handlers end by
' calling it. Shift+F12 switches between two modes. In normal mode, hovering opens the panel and a
' left click starts a program. In setting mode, files can be dropped in, tags and icons can be
' dragged into a new order, and both can be edited through right-click menus. Move flags and saved
' press points join MouseDown, MouseMove and MouseUp into one drag, while savIconindex and
' IconKakudaiSW track which icon is shown enlarged under the cursor.
Imports System.Drawing.Imaging

Public Class Form_Launcher

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' MouseDown is attached here with AddHandler rather than a Handles clause, so
    ''' Form_Launcher_MouseDown runs only because of this line; without it there is no tag
    ''' selection, no dragging and no program launching.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加
        AddHandler MyBase.MouseDown, AddressOf Form_Launcher_MouseDown
    End Sub
    ' Launcher.kTags 構造体カプセル化
    Public Structure kTags
        ''' <summary>
        ''' X and Y are the top-left corner in form client coordinates and Width and Height the
        ''' size; the same shape serves for each tag slot, each icon slot and the two display areas.
        ''' </summary>
        Dim X As Integer
        Dim Y As Integer
        Dim Width As Integer
        Dim Height As Integer
    End Structure
    ''' <summary>
    ''' One rectangle per tag slot, indices 0 to kousei_maxtagsu. Sizes come from Tag_size_set and
    ''' positions from GamenHyoji; a tag drag rewrites the selected entry's X and Y directly until
    ''' the next GamenHyoji lays them out again.
    ''' </summary>
    Dim Tags(kousei_maxtagsu) As kTags                                '表示するタグ位置・大きさ　インスタンス作成
    ''' <summary>
    ''' Icon slot rectangles for the selected tag only. IconBasyoSet recomputes each position from
    ''' its index whenever an icon is drawn outside a drag, so the stored X and Y hold a free
    ''' position only while IconMoveSw is set.
    ''' </summary>
    Dim Icons(kousei_maxiconsu) As kTags                               'アイコン位置・大きさ　インスタンス作成
    ''' <summary>
    ''' Icon panel rectangle in form coordinates, recomputed by GamenHyoji. When the panel is closed
    ''' in normal mode its Width and Height are zero while X and Y keep their last values.
    ''' </summary>
    Dim IconHyojiRyouiki As kTags                       'アイコン表示領域定義
    ''' <summary>
    ''' Tag strip rectangle: its length along the edge is one tag size times Yukou_TagSu, and it
    ''' sits on the inner side of the icon panel.
    ''' </summary>
    Dim TagHyojiRyouiki As kTags                        'タグ表示領域定義 
    ''' <summary>
    ''' Matters only in normal mode; in setting mode the panel is laid out and hit-tested regardless
    ''' of this flag.
    ''' </summary>
    Dim IconHyojiRyouikiSW As Boolean = (False)         'アイコン表示領域表示・非表示判定用
    ''' <summary>
    ''' Set once an icon has been drawn enlarged under the cursor, so ToolTipSet does not redraw it
    ''' on every mouse move; cleared when the enlargement is undone or the tag selection changes.
    ''' </summary>
    Dim IconKakudaiSW As Boolean = (False)              'アイコン拡大判定用
    ''' <summary>
    ''' Set by a left press on a tag in setting mode and cleared in MouseUp; while it is set,
    ''' MouseMove drags the selected tag.
    ''' </summary>
    Dim TagMoveSw As Boolean = (False)                  'タグを移動しているかの判定用
    ''' <summary>
    ''' Set by a left press on an icon in setting mode and cleared in MouseUp; while it is set,
    ''' IconDisplay keeps the dragged icon's free position instead of snapping it to its slot.
    ''' </summary>
    Dim IconMoveSw As Boolean = (False)                 'アイコンを移動しているかの判定用
    ''' <summary>
    ''' Count of titled tags. Layout and hit tests use only the indices below it, so the insert,
    ''' delete and reorder code keeps the titled tags packed from index 0.
    ''' </summary>
    Dim Yukou_TagSu As Integer                          '有効入力されているタグの数
    ''' <summary>
    ''' Count of slots with a program id in the selected tag. GamenHyoji refreshes it only when it
    ''' lays out the panel, and DragDrop raises it by one; the hit tests, the tooltip and the drop
    ''' check read it.
    ''' </summary>
    Dim Yukou_IconSu As Integer                         '有効入力されているアイコンの数
    ''' <summary>
    ''' The press points and start origins give the drag offset: the item's new coordinate is its
    ''' start origin plus the cursor's travel since the press. For example, start X 100, pressed at
    ''' 130 and cursor now at 170 gives X 140.
    ''' </summary>
    Dim IconMousePoint As Point                         '移動アイコンを移動していることを判定しているときの格納用
    Dim IconSyokiPoint As Point                         '移動アイコンの始点を格納
    Dim TagMousePoint As Point                          '移動タグを移動していることを判定しているときの格納用
    Dim TagSyokiPoint As Point                          '移動タグの始点を格納
    ''' <summary>
    ''' When True, IconDisplay draws the icon at 20 percent opacity; it is set only while the icon
    ''' delete question is on screen.
    ''' </summary>
    Dim IconUsuku As Boolean = (False)                  'アイコンを薄く表示判定用
    ''' <summary>
    ''' Index of the icon currently drawn enlarged, with 99 meaning none; ToolTipSet restores this
    ''' index before it enlarges another icon.
    ''' </summary>
    Dim savIconindex As Integer = (99)                  '拡大しているアイコンのインデックスを退避
    ''' <summary>
    ''' Taken from the centre of the panel background each time the panel is drawn;
    ''' Icon_Senobi_modosi fills with it to erase an enlarged icon.
    ''' </summary>
    Dim savIconColor As Color                           '拡大時の背景色を退避　→処理高速化のために元イメージ取得が一回だけ

#End Region

#Region " イベント処理 "
    ''' <summary>
    ''' Attaches the remaining handlers and makes colour (1,1,1) both the back colour and the
    ''' transparency key, so every area filled with it shows through. It then sets slot sizes and
    ''' counts tags before the first layout, because GamenHyoji needs Yukou_TagSu and the slot
    ''' sizes.
    ''' </summary>
    Private Sub Form_Launcher_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AddHandler MenuItemEnd2.Click, AddressOf MenuItemEnd_Click                  'メニュー　アプリケーションの終了 クリック時
        ' Re-lays out the form whenever a system user preference changes, because GamenHyoji
        ' depends on the screen working area and the configured sizes.
        AddHandler Microsoft.Win32.SystemEvents.UserPreferenceChanged, AddressOf Me.SystemEvents_UserPreferencesChanged     ' システムイベント用にイベントハンドラーを追加
        ' Every fill routine below paints with this same colour to make areas transparent;
        ' changing it here alone would leave those fills visible.
        Me.BackColor = Color.FromArgb(1, 1, 1)
        Me.TransparencyKey = Color.FromArgb(1, 1, 1)

        Tag_size_set()                                                              'タグの大きさ設定
        Icons_size_set()                                                            'アイコンの大きさ設定
        Yukou_TagSu_Set()                                                           '有効　タグ数設定
        GamenHyoji(TagsIndex)                                                       '画面表示

    End Sub

    ''' <summary>
    ''' Re-reads the tag sizes and redraws. Tags_Display paints at the old layout first, then
    ''' GamenHyoji lays out and paints everything again.
    ''' </summary>
    Private Sub SystemEvents_UserPreferencesChanged(ByVal sender As Object, ByVal e As Microsoft.Win32.UserPreferenceChangedEventArgs)     'システムイベント発生時
        Tag_size_set()
        Tags_Display()                                                              'タグの表示
        GamenHyoji(TagsIndex)

    End Sub

    ''' <summary>
    ''' Paint redraws everything through GamenHyoji, which draws with its own Graphics objects from
    ''' CreateGraphics rather than with e.Graphics.
    ''' </summary>
    Private Sub Form_Launcher_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        '再描画時
        GamenHyoji(TagsIndex)
    End Sub

    ''' <summary>
    ''' Shift+F12 toggles kousei_kidou_mode between normal and setting, and each confirmation
    ''' defaults to No. Settings are written out only on the switch back to normal, so edits made in
    ''' setting mode are saved by leaving that mode.
    ''' </summary>
    Private Sub Form_Launcher_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown        'キー入力時
        If e.Shift And e.KeyCode = Keys.F12 Then
            If kousei_kidou_mode = "normal" Then
                If MsgBox("設定モードに切り替えますか？", _
                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, _
                    "モードの切替") = MsgBoxResult.No Then Exit Sub
                MsgBox("設定モードに切り替えました。" & vbCr & vbCr & _
                        "実行モードに戻すには Shift + F12 を押してください。", _
                        MsgBoxStyle.Information, "モードの切替")
                kousei_kidou_mode = "setting"
            Else
                If MsgBox("実行モードに切り替えますか？", _
                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, _
                    "モードの切替") = MsgBoxResult.No Then Exit Sub
                ' Copies the configuration into the document and saves it before normal mode
                ' resumes.
                hensu_to_doc()
                DocSave()
                MsgBox("実行モードに切り替えました。" & vbCr & vbCr & _
                        "設定モードに戻すには Shift + F12 を押してください。", _
                        MsgBoxStyle.Information, "モードの切替")
                kousei_kidou_mode = "normal"
            End If
            ' Redraws because setting mode always shows the icon panel, while normal mode shows it
            ' only while the cursor is over the form.
            GamenHyoji(TagsIndex)
        End If
    End Sub

    ''' <summary>
    ''' Accepts drops only outside normal mode and only for file lists; once Yukou_IconSu exceeds
    ''' kousei_maxiconsu the drop is refused.
    ''' </summary>
    Private Sub Form_launcher_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragEnter     'イベント：ドラックエンター
        If Not kousei_kidou_mode = "normal" Then
            If Yukou_IconSu > kousei_maxiconsu Then                                                    'アイコン１０個登録されていたら入力無効
                e.Effect = DragDropEffects.None
            Else
                If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                    e.Effect = DragDropEffects.Copy
                Else
                    e.Effect = DragDropEffects.None
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Registers the first dropped path in the next free slot of the selected tag. The name
    ''' defaults to the file name without extension, the id is the full path, and icon "0" tells the
    ''' drawing code to use the icon that IconSyutoku returns, held in IconImage. For example,
    ''' dropping a file named editor.exe while three icons exist fills slot 3 with the name editor.
    ''' </summary>
    Private Sub Form_launcher_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop 'イベント：ドラッグアンドドロップ
        If Not kousei_kidou_mode = "normal" Then
            Dim strA() As String
            Dim i As Integer

            strA = CType(e.Data.GetData( _
                        DataFormats.FileDrop, False), String())                 'アイコン１つ目のみ有効
            ' Runs at most once: it starts at the first free slot and exits after filling it, and
            ' it does nothing if Yukou_IconSu is already past kousei_maxiconsu.
            For i = Yukou_IconSu To kousei_maxiconsu                                               'アイコン１０個登録されてはいない

                IconsIndex = i
                Yukou_IconSu = Yukou_IconSu + 1
                kousei_tag_programname(TagsIndex, i) = System.IO.Path.GetFileNameWithoutExtension(strA(0)) 'アイコン設定個数　プログラム名取得　デフォルト値
                kousei_tag_programid(TagsIndex, i) = strA(0)                            'プログラムid取得
                kousei_tag_programicon(TagsIndex, i) = "0"                              'アイコン取得　デフォルト："０"
                IconImage(TagsIndex, i) = IconSyutoku(kousei_tag_programid(TagsIndex, i), kousei_tag_programicon(TagsIndex, i)) 'アイコン取得
                ' GamenHyoji recounts the used slots from the program ids, so the panel grows to
                ' show the new icon.
                GamenHyoji(TagsIndex)

                Exit For                                                                'アイコン一つ登録処理終了
            Next
        End If
    End Sub

    ''' <summary>
    ''' Tags are tested before icons, and the first hit ends the handler. A left click, or a right
    ''' click in setting mode, selects the tag; in setting mode a left press also starts a tag drag
    ''' and a right click opens the tag menu. Icons are tested only while the panel is drawn: in
    ''' normal mode a left click starts the program, and in setting mode the icon is selected and
    ''' then dragged or given its menu.
    ''' </summary>
    Private Sub Form_Launcher_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'マウス押下時
        Dim i As Integer
        Dim wkFileName As String = Nothing
        Dim wkArguments() As String = Nothing

        For i = (0) To Yukou_TagSu - 1                                              'タグ上の押下
            ' Half-open hit test: a click at exactly X + Width belongs to the next tag, not this
            ' one.
            If Tags(i).X <= e.X And e.X < Tags(i).X + Tags(i).Width And Tags(i).Y <= e.Y And e.Y < Tags(i).Y + Tags(i).Height Then
                If e.Button = MouseButtons.Left Or (e.Button = MouseButtons.Right And kousei_kidou_mode = "setting") Then
                    If TagsIndex <> i Then
                        TagsIndex = i                                               '選択タグの切替
                        ' Changing tag discards the enlargement state, because the saved index and
                        ' colour refer to the previous tag's icons.
                        IconKakudaiSW = (False)
                        savIconindex = (99)
                        GamenHyoji(TagsIndex)
                    End If
                    If kousei_kidou_mode = "setting" Then
                        If e.Button = MouseButtons.Left Then                        'タグ移動開始
                            TagMoveSw = (True)
                            TagMousePoint = New Point(e.X, e.Y)
                            TagSyokiPoint = New Point(Tags(i).X, Tags(i).Y)
                        Else
                            ContextMenu2.Show(Me, New Point(e.X, e.Y))              'タグメニュー
                        End If
                    End If
                End If
                ' Any press on a tag ends here, so icons are not tested. A right click on a tag in
                ' normal mode therefore does nothing.
                Exit Sub
            End If
        Next

        ' Icons can be hit only while they are drawn: with the panel open in normal mode, or at
        ' any time in setting mode.
        If Not (IconHyojiRyouikiSW Or kousei_kidou_mode = "setting") Then Exit Sub
        For i = (0) To Yukou_IconSu - 1                                             'アイコン上の押下
            If Icons(i).X <= e.X And e.X < Icons(i).X + Icons(i).Width And Icons(i).Y <= e.Y And e.Y < Icons(i).Y + Icons(i).Height Then
                If kousei_kidou_mode = "normal" Then
                    If e.Button = MouseButtons.Left Then                            'プログラム起動
                        ' GetArguments splits the stored id into a file name and an argument
                        ' array. A Nothing array starts the file alone; otherwise the arguments
                        ' are joined with single spaces.
                        Call GetArguments(kousei_tag_programid(TagsIndex, i), wkFileName, wkArguments)
                        ' Failures from Process.Start, such as a file that no longer exists, are
                        ' reported in a message box instead of stopping the launcher.
                        Try
                            If wkArguments Is Nothing Then
                                Process.Start(wkFileName)
                            Else
                                Process.Start(wkFileName, String.Join(" ", wkArguments))
                            End If
                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                        End Try
                    End If
                Else
                    ' IconsIndex is read by the icon menu handlers and by IconIrekae, so it must
                    ' be set before the menu opens or the drag begins.
                    IconsIndex = i                                                  '選択アイコン
                    If e.Button = MouseButtons.Left Then                            'アイコン移動開始
                        IconMoveSw = (True)
                        IconMousePoint = New Point(e.X, e.Y)
                        IconSyokiPoint = New Point(Icons(i).X, Icons(i).Y)
                    ElseIf e.Button = MouseButtons.Right Then
                        ContextMenu3.Show(Me, New Point(e.X, e.Y))                  'アイコンメニュー
                    End If
                End If
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Ends a drag. A release at the exact press point counts as a click and leaves the order
    ''' alone. The flags are cleared before reordering so that the redraw inside IconIrekae lets
    ''' IconDisplay snap every icon back to its slot position.
    ''' </summary>
    Private Sub Form_Launcher_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        'マウス押下上げ時
        If TagMoveSw = True Then                                                    'タグ移動判定
            TagMoveSw = False
            ' TagIrekae moves the tag data; GamenHyoji then rebuilds every tag rectangle from its
            ' index.
            If TagMousePoint.X <> e.X Or TagMousePoint.Y <> e.Y Then
                TagIrekae()
                GamenHyoji(TagsIndex)
            End If
        End If
        If IconMoveSw = True Then                                                   'アイコン移動判定
            IconMoveSw = False
            If IconMousePoint.X <> e.X Or IconMousePoint.Y <> e.Y Then
                IconIrekae()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Activate gives the form keyboard focus, so Shift+F12 reaches KeyDown. In normal mode,
    ''' entering the form also opens the icon panel.
    ''' </summary>
    Private Sub Form_Launcher_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        'マウス　フォーム侵入
        Me.Activate()
        If kousei_kidou_mode = "normal" And Not IconHyojiRyouikiSW Then             'フォーム侵入　かつ　アイコン表示領域非表示
            IconHyojiRyouikiSW = (True)
            GamenHyoji(TagsIndex)
        End If

    End Sub

    ''' <summary>
    ''' Areas painted in the transparency key colour pass the mouse through, so MouseLeave can fire
    ''' while the cursor is still inside the form's rectangle. The handler therefore checks the
    ''' cursor in screen coordinates. If the cursor is outside the form bounds, or inside them but
    ''' over neither the icon panel nor the tag strip, the panel is closed through SYORI; if it is
    ''' over either area, the panel stays open.
    ''' </summary>
    Private Sub Form_Launcher_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        Dim CusorPos As Point
        Dim CusorPosX As Integer
        Dim CusorPosY As Integer

        If kousei_kidou_mode = "normal" And IconHyojiRyouikiSW Then                                            'フォーム離脱　かつ　アイコン表示領域表示
            CusorPos = System.Windows.Forms.Cursor.Position
            CusorPosX = CusorPos.X                                                                  'カーソルのX座標
            CusorPosY = CusorPos.Y                                                                  'カーソルのY座標
            ' Each edge and alignment case repeats the same two tests; the cases differ only in
            ' whether boundary pixels at the form and area edges count as inside or outside.
            Select Case kousei_hyouji_ichi
                Case "T"                                                                            '画面上部
                    Select Case kousei_yori_houkou
                        Case "left"                                                                 '左寄り
                            '動作領域外
                            If CusorPosX < Me.Left Or _
                                CusorPosX >= (Me.Left + Me.Width) Or _
                                CusorPosY < Me.Top Or _
                                CusorPosY >= (Me.Top + Me.Height) Then
                                ' Cursor outside the whole form: close the panel.
                                GoTo SYORI
                            Else
                                '動作領域内
                                '動作領域内の作業領域外(アイコン・タグ)
                                If Not ((Me.Left + IconHyojiRyouiki.X <= CusorPosX And CusorPosX < Me.Left + IconHyojiRyouiki.X + IconHyojiRyouiki.Width And _
                                    Me.Top + IconHyojiRyouiki.Y <= CusorPosY And CusorPosY < Me.Top + IconHyojiRyouiki.Y + IconHyojiRyouiki.Height) Or _
                                    (Me.Left + TagHyojiRyouiki.X < CusorPosX And CusorPosX < Me.Left + TagHyojiRyouiki.X + TagHyojiRyouiki.Width And _
                                    Me.Top + TagHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + TagHyojiRyouiki.Y + TagHyojiRyouiki.Height)) Then
                                    ' Inside the form but over a transparent part, for example
                                    ' beside a tag strip that is shorter than the icon panel:
                                    ' close the panel too.
                                    GoTo SYORI
                                End If
                            End If

                        ' Centred along the top: X equal to Left counts as outside, so both side
                        ' boundary pixels are excluded.
                        Case "center"                                                               '中央
                            '動作領域外
                            If CusorPosX <= Me.Left Or _
                                CusorPosX >= (Me.Left + Me.Width) Or _
                                CusorPosY < Me.Top Or _
                                CusorPosY >= (Me.Top + Me.Height) Then
                                GoTo SYORI
                            Else
                                '動作領域内の作業領域外(アイコン・タグ)
                                If Not ((Me.Left + IconHyojiRyouiki.X < CusorPosX And CusorPosX < Me.Left + IconHyojiRyouiki.X + IconHyojiRyouiki.Width And _
                                    Me.Top + IconHyojiRyouiki.Y <= CusorPosY And CusorPosY < Me.Top + IconHyojiRyouiki.Y + IconHyojiRyouiki.Height) Or _
                                    (Me.Left + TagHyojiRyouiki.X < CusorPosX And CusorPosX < Me.Left + TagHyojiRyouiki.X + TagHyojiRyouiki.Width And _
                                    Me.Top + TagHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + TagHyojiRyouiki.Y + TagHyojiRyouiki.Height)) Then
                                    GoTo SYORI
                                End If
                            End If

                        ' Right-aligned along the top: X equal to Left + Width counts as inside
                        ' and X equal to Left as outside.
                        Case "right"                                                                '右寄り
                            '動作領域外
                            If CusorPosX <= Me.Left Or _
                                CusorPosX > (Me.Left + Me.Width) Or _
                                CusorPosY < Me.Top Or _
                                CusorPosY >= (Me.Top + Me.Height) Then
                                GoTo SYORI
                            Else
                                '動作領域内の作業領域外(アイコン・タグ)
                                If Not ((Me.Left + IconHyojiRyouiki.X < CusorPosX And CusorPosX <= Me.Left + IconHyojiRyouiki.X + IconHyojiRyouiki.Width And _
                                    Me.Top + IconHyojiRyouiki.Y <= CusorPosY And CusorPosY < Me.Top + IconHyojiRyouiki.Y + IconHyojiRyouiki.Height) Or _
                                    (Me.Left + TagHyojiRyouiki.X < CusorPosX And CusorPosX < Me.Left + TagHyojiRyouiki.X + TagHyojiRyouiki.Width And _
                                    Me.Top + TagHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + TagHyojiRyouiki.Y + TagHyojiRyouiki.Height)) Then
                                    GoTo SYORI
                                End If
                            End If

                    End Select
                ' Bottom edge: Y equal to Top counts as outside and Y equal to Top + Height as
                ' inside, and the panel test excludes the panel's top boundary row.
                Case "B"                                                                            '画面下部
                    Select Case kousei_yori_houkou
                        Case "left"                                                                 '左寄り
                            '動作領域外
                            If CusorPosX < Me.Left Or _
                                CusorPosX >= (Me.Left + Me.Width) Or _
                                CusorPosY <= Me.Top Or _
                                CusorPosY > (Me.Top + Me.Height) Then
                                GoTo SYORI
                            Else
                                '動作領域内の作業領域外(アイコン・タグ)
                                If Not ((Me.Left + IconHyojiRyouiki.X <= CusorPosX And CusorPosX < Me.Left + IconHyojiRyouiki.X + IconHyojiRyouiki.Width And _
                                    Me.Top + IconHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + IconHyojiRyouiki.Y + IconHyojiRyouiki.Height) Or _
                                    (Me.Left + TagHyojiRyouiki.X < CusorPosX And CusorPosX < Me.Left + TagHyojiRyouiki.X + TagHyojiRyouiki.Width And _
                                    Me.Top + TagHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + TagHyojiRyouiki.Y + TagHyojiRyouiki.Height)) Then
                                    GoTo SYORI
                                End If
                            End If

                        Case "center"                                                               '中央
                            '動作領域外
                            If CusorPosX <= Me.Left Or _
                                CusorPosX >= (Me.Left + Me.Width) Or _
                                CusorPosY <= Me.Top Or _
                                CusorPosY > (Me.Top + Me.Height) Then
                                GoTo SYORI
                            Else
                                '動作領域内の作業領域外(アイコン・タグ)
                                If Not ((Me.Left + IconHyojiRyouiki.X < CusorPosX And CusorPosX < Me.Left + IconHyojiRyouiki.X + IconHyojiRyouiki.Width And _
                                    Me.Top + IconHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + IconHyojiRyouiki.Y + IconHyojiRyouiki.Height) Or _
                                    (Me.Left + TagHyojiRyouiki.X < CusorPosX And CusorPosX < Me.Left + TagHyojiRyouiki.X + TagHyojiRyouiki.Width And _
                                    Me.Top + TagHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + TagHyojiRyouiki.Y + TagHyojiRyouiki.Height)) Then
                                    GoTo SYORI
                                End If
                            End If

                        Case "right"                                                                '右寄り
                            '動作領域外
                            If CusorPosX <= Me.Left Or _
                                CusorPosX > (Me.Left + Me.Width) Or _
                                CusorPosY <= Me.Top Or _
                                CusorPosY > (Me.Top + Me.Height) Then
                                GoTo SYORI
                            Else
                                '動作領域内の作業領域外(アイコン・タグ)
                                If Not ((Me.Left + IconHyojiRyouiki.X < CusorPosX And CusorPosX <= Me.Left + IconHyojiRyouiki.X + IconHyojiRyouiki.Width And _
                                    Me.Top + IconHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + IconHyojiRyouiki.Y + IconHyojiRyouiki.Height) Or _
                                    (Me.Left + TagHyojiRyouiki.X < CusorPosX And CusorPosX < Me.Left + TagHyojiRyouiki.X + TagHyojiRyouiki.Width And _
                                    Me.Top + TagHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + TagHyojiRyouiki.Y + TagHyojiRyouiki.Height)) Then
                                    GoTo SYORI
                                End If
                            End If

                    End Select
                ' Left edge: the X tests are the standard half-open ones; only the Y boundary
                ' handling changes with the alignment.
                Case "L"                                                                            '画面左部
                    Select Case kousei_yori_houkou
                        Case "left"                                                                 '左寄り
                            '動作領域外
                            If CusorPosX < Me.Left Or _
                                CusorPosX >= (Me.Left + Me.Width) Or _
                                CusorPosY < Me.Top Or _
                                CusorPosY >= (Me.Top + Me.Height) Then
                                GoTo SYORI
                            Else
                                '動作領域内の作業領域外(アイコン・タグ)
                                If Not ((Me.Left + IconHyojiRyouiki.X <= CusorPosX And CusorPosX < Me.Left + IconHyojiRyouiki.X + IconHyojiRyouiki.Width And _
                                    Me.Top + IconHyojiRyouiki.Y <= CusorPosY And CusorPosY < Me.Top + IconHyojiRyouiki.Y + IconHyojiRyouiki.Height) Or _
                                    (Me.Left + TagHyojiRyouiki.X < CusorPosX And CusorPosX < Me.Left + TagHyojiRyouiki.X + TagHyojiRyouiki.Width And _
                                    Me.Top + TagHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + TagHyojiRyouiki.Y + TagHyojiRyouiki.Height)) Then
                                    GoTo SYORI
                                End If
                            End If

                        Case "center"                                                               '中央
                            '動作領域外
                            If CusorPosX < Me.Left Or _
                                CusorPosX >= (Me.Left + Me.Width) Or _
                                CusorPosY <= Me.Top Or _
                                CusorPosY >= (Me.Top + Me.Height) Then
                                GoTo SYORI
                            Else
                                '動作領域内の作業領域外(アイコン・タグ)
                                If Not ((Me.Left + IconHyojiRyouiki.X <= CusorPosX And CusorPosX < Me.Left + IconHyojiRyouiki.X + IconHyojiRyouiki.Width And _
                                    Me.Top + IconHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + IconHyojiRyouiki.Y + IconHyojiRyouiki.Height) Or _
                                    (Me.Left + TagHyojiRyouiki.X < CusorPosX And CusorPosX < Me.Left + TagHyojiRyouiki.X + TagHyojiRyouiki.Width And _
                                    Me.Top + TagHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + TagHyojiRyouiki.Y + TagHyojiRyouiki.Height)) Then
                                    GoTo SYORI
                                End If
                            End If

                        Case "right"                                                                '右寄り
                            '動作領域外
                            If CusorPosX < Me.Left Or _
                                CusorPosX >= (Me.Left + Me.Width) Or _
                                CusorPosY <= Me.Top Or _
                                CusorPosY > (Me.Top + Me.Height) Then
                                GoTo SYORI
                            Else
                                '動作領域内の作業領域外(アイコン・タグ)
                                If Not ((Me.Left + IconHyojiRyouiki.X <= CusorPosX And CusorPosX < Me.Left + IconHyojiRyouiki.X + IconHyojiRyouiki.Width And _
                                    Me.Top + IconHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + IconHyojiRyouiki.Y + IconHyojiRyouiki.Height) Or _
                                    (Me.Left + TagHyojiRyouiki.X < CusorPosX And CusorPosX < Me.Left + TagHyojiRyouiki.X + TagHyojiRyouiki.Width And _
                                    Me.Top + TagHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + TagHyojiRyouiki.Y + TagHyojiRyouiki.Height)) Then
                                    GoTo SYORI
                                End If
                            End If

                    End Select
                ' Right edge: X equal to Left counts as outside and X equal to Left + Width as
                ' inside.
                Case "R"                                                                            '画面右部
                    Select Case kousei_yori_houkou
                        Case "left"                                                                 '左寄り
                            '動作領域外
                            If CusorPosX <= Me.Left Or _
                                CusorPosX > (Me.Left + Me.Width) Or _
                                CusorPosY < Me.Top Or _
                                CusorPosY >= (Me.Top + Me.Height) Then
                                GoTo SYORI
                            Else
                                '動作領域内の作業領域外(アイコン・タグ)
                                If Not ((Me.Left + IconHyojiRyouiki.X < CusorPosX And CusorPosX <= Me.Left + IconHyojiRyouiki.X + IconHyojiRyouiki.Width And _
                                    Me.Top + IconHyojiRyouiki.Y <= CusorPosY And CusorPosY < Me.Top + IconHyojiRyouiki.Y + IconHyojiRyouiki.Height) Or _
                                    (Me.Left + TagHyojiRyouiki.X < CusorPosX And CusorPosX < Me.Left + TagHyojiRyouiki.X + TagHyojiRyouiki.Width And _
                                    Me.Top + TagHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + TagHyojiRyouiki.Y + TagHyojiRyouiki.Height)) Then
                                    GoTo SYORI
                                End If
                            End If

                        Case "center"                                                               '中央
                            '動作領域外
                            If CusorPosX <= Me.Left Or _
                                CusorPosX > (Me.Left + Me.Width) Or _
                                CusorPosY <= Me.Top Or _
                                CusorPosY >= (Me.Top + Me.Height) Then
                                GoTo SYORI
                            Else
                                '動作領域内の作業領域外(アイコン・タグ)
                                If Not ((Me.Left + IconHyojiRyouiki.X < CusorPosX And CusorPosX <= Me.Left + IconHyojiRyouiki.X + IconHyojiRyouiki.Width And _
                                    Me.Top + IconHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + IconHyojiRyouiki.Y + IconHyojiRyouiki.Height) Or _
                                    (Me.Left + TagHyojiRyouiki.X < CusorPosX And CusorPosX < Me.Left + TagHyojiRyouiki.X + TagHyojiRyouiki.Width And _
                                    Me.Top + TagHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + TagHyojiRyouiki.Y + TagHyojiRyouiki.Height)) Then
                                    GoTo SYORI
                                End If
                            End If

                        Case "right"                                                                '右寄り
                            '動作領域外
                            If CusorPosX <= Me.Left Or _
                                CusorPosX > (Me.Left + Me.Width) Or _
                                CusorPosY <= Me.Top Or _
                                CusorPosY > (Me.Top + Me.Height) Then
                                GoTo SYORI
                            Else
                                '動作領域内の作業領域外(アイコン・タグ)
                                If Not ((Me.Left + IconHyojiRyouiki.X < CusorPosX And CusorPosX <= Me.Left + IconHyojiRyouiki.X + IconHyojiRyouiki.Width And _
                                    Me.Top + IconHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + IconHyojiRyouiki.Y + IconHyojiRyouiki.Height) Or _
                                    (Me.Left + TagHyojiRyouiki.X < CusorPosX And CusorPosX < Me.Left + TagHyojiRyouiki.X + TagHyojiRyouiki.Width And _
                                    Me.Top + TagHyojiRyouiki.Y < CusorPosY And CusorPosY < Me.Top + TagHyojiRyouiki.Y + TagHyojiRyouiki.Height)) Then
                                    GoTo SYORI
                                End If
                            End If

                    End Select
            End Select
        End If
        ' Cursor still over a visible area: keep the panel open.
        Exit Sub

' Closes the panel: with the flag cleared, GamenHyoji gives the panel zero size and shrinks the
' form down to the tag strip.
SYORI:
        IconHyojiRyouikiSW = (False)
        GamenHyoji(TagsIndex)
        Exit Sub

    End Sub
    ''' <summary>
    ''' Every move first updates the tooltip and the hover enlargement. While a drag is active, the
    ''' dragged item follows the cursor along the docked edge only; its coordinate across the edge
    ''' stays at its start value.
    ''' </summary>
    Private Sub Form_Launcher_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Dim Idopoint As Point                   '移動中位置計算用

        'アイコンのツールチップ表示
        ToolTipSet()

        If TagMoveSw Then                                                           'タグを移動中
            ' Erases the tag's slot; Tags_Display then clears the whole band and repaints with the
            ' selected tag last, so the dragged tag is drawn over its neighbours.
            Tag_Toumei_Display(TagsIndex)                                           '移動しているタグを消す

            ' 移動のために求めた差分をドラッグ対象コントロールに加算
            If kousei_hyouji_ichi = "T" Or kousei_hyouji_ichi = "B" Then
                ' For a top or bottom strip only X changes: start X 160, pressed at 170 and cursor
                ' now at 100 gives X 90.
                Idopoint = New Point(TagSyokiPoint.X + e.X - TagMousePoint.X, _
                                                                    TagSyokiPoint.Y)
            Else
                Idopoint = New Point(TagSyokiPoint.X, _
                                                                    TagSyokiPoint.Y + e.Y - TagMousePoint.Y)
            End If
            Tags(TagsIndex).X = Idopoint.X                                          '移動中のタグｘ座標格納
            Tags(TagsIndex).Y = Idopoint.Y                                          '移動中のタグｙ座標格納
            Tags_Display()
        End If

        If IconMoveSw Then                                                          'アイコンを移動中
            ' 移動のために求めた差分をドラッグ対象コントロールに加算
            If kousei_hyouji_ichi = "T" Or kousei_hyouji_ichi = "B" Then
                Idopoint = New Point(IconSyokiPoint.X + e.X - IconMousePoint.X, _
                                                                    IconSyokiPoint.Y)   '移動中のy座標格納
            Else
                Idopoint = New Point(IconSyokiPoint.X, _
                                                                    IconSyokiPoint.Y + e.Y - IconMousePoint.Y)  '移動中のｘ座標格納
            End If
            Icons(IconsIndex).X = Idopoint.X
            Icons(IconsIndex).Y = Idopoint.Y

            ' Repaints the panel background and all icons. IconMoveSw makes IconDisplay keep the
            ' dragged position, and the selected icon is drawn last so it stays on top.
            IconHyoujiRyouikiImageDisplay()
        End If

    End Sub

#End Region

#Region " タグ表示処理 "
    ''' <summary>
    ''' Fills the whole form with the transparency key colour, so the form is see-through until the
    ''' panel and tags are drawn again; anything GamenHyoji does not redraw afterwards disappears.
    ''' </summary>
    Private Sub Form_Nuritubusi()
        'フォーム全体を透過色で塗りつぶす
        Dim grp As Graphics = Me.CreateGraphics()

        Using brush As New SolidBrush(Color.FromArgb(1, 1, 1))
            grp.FillRectangle(brush, 0, 0, Me.Width, Me.Height)
        End Using
        grp.Dispose()
    End Sub

    ''' <summary>
    ''' Counts titled slots over the whole array, not just a leading run; the rest of the code
    ''' relies on the titles being packed from index 0.
    ''' </summary>
    Private Sub Yukou_TagSu_Set()
        '有効なタグの数を数える
        Dim i As Integer

        Yukou_TagSu = (0)
        For i = (0) To kousei_maxtagsu
            If kousei_tag_title(i) <> Nothing Then Yukou_TagSu = Yukou_TagSu + 1
        Next
    End Sub

    ''' <summary>
    ''' Gives every tag slot the horizontal size for top and bottom docking and the vertical size
    ''' for left and right docking, and copies that size into the shared tag_width and tag_height.
    ''' Any other edge value leaves the sizes unchanged.
    ''' </summary>
    Private Sub Tag_size_set()
        'タグの大きさ設定
        Dim i As Integer

        Select Case kousei_hyouji_ichi
            Case "T", "B"                                                           '上下表示
                For i = (0) To kousei_maxtagsu
                    Tags(i).Width = kousei_yokotag_width
                    Tags(i).Height = kousei_yokotag_height
                Next
                tag_width = kousei_yokotag_width
                tag_height = kousei_yokotag_height
            Case "L", "R"                                                           '左右表示
                For i = (0) To kousei_maxtagsu
                    Tags(i).Width = kousei_tatetag_width
                    Tags(i).Height = kousei_tatetag_height
                Next
                tag_width = kousei_tatetag_width
                tag_height = kousei_tatetag_height
        End Select
    End Sub

    ''' <summary>
    ''' Clears the tag band before the tags are redrawn. Along the edge it spans the icon panel's
    ''' extent rather than the strip's, so a tag dragged past the end of the strip into the space
    ''' under a wider panel is also erased. For example, with a 240-wide panel and a 160-wide strip,
    ''' the cleared band is 240 wide.
    ''' </summary>
    Private Sub Tags_Nuritubusi()
        'タグ表示領域を透過色で塗りつぶす
        Dim grp As Graphics = Me.CreateGraphics()

        If kousei_hyouji_ichi = "T" Or kousei_hyouji_ichi = "B" Then
            Using brush As New SolidBrush(Color.FromArgb(1, 1, 1))
                grp.FillRectangle(brush, IconHyojiRyouiki.X, TagHyojiRyouiki.Y, IconHyojiRyouiki.Width, TagHyojiRyouiki.Height)
            End Using
        Else
            Using brush As New SolidBrush(Color.FromArgb(1, 1, 1))
                grp.FillRectangle(brush, TagHyojiRyouiki.X, IconHyojiRyouiki.Y, TagHyojiRyouiki.Width, IconHyojiRyouiki.Height)
            End Using
        End If
        grp.Dispose()
    End Sub

    ''' <summary>
    ''' Erases the place where tag ix1 sits by index, computed from the strip origin plus ix1 tag
    ''' sizes rather than from Tags(ix1). For example, strip X 40, tag width 80 and index 2 give X
    ''' 200, so the slot the dragged tag left is what gets cleared.
    ''' </summary>
    Private Sub Tag_Toumei_Display(ByVal ix1 As Integer)
        '指定されたタグの位置を透過色で塗りつぶす
        Dim grp As Graphics = Me.CreateGraphics()
        Dim TagPos As Point

        If kousei_hyouji_ichi = "T" Or kousei_hyouji_ichi = "B" Then
            TagPos.X = TagHyojiRyouiki.X + kousei_yokotag_width * ix1
            TagPos.Y = TagHyojiRyouiki.Y
        Else
            TagPos.X = TagHyojiRyouiki.X
            TagPos.Y = TagHyojiRyouiki.Y + kousei_tatetag_height * ix1
        End If
        Using brush As New SolidBrush(Color.FromArgb(1, 1, 1))
            grp.FillRectangle(brush, TagPos.X, TagPos.Y, Tags(ix1).Width, Tags(ix1).Height)
        End Using
        grp.Dispose()
    End Sub

    ''' <summary>
    ''' Redraws the whole strip: clear the band, draw the unselected tags in order, then draw the
    ''' selected one last so its image overlaps its neighbours.
    ''' </summary>
    Private Sub Tags_Display()
        'タグの表示（選択されているタグは最後に表示）
        Dim i As Integer

        Tags_Nuritubusi()
        For i = (0) To Yukou_TagSu - 1
            If i <> TagsIndex Then
                Tag_image_Display(i)
            End If
        Next
        Tag_image_Display(TagsIndex)
    End Sub

    ''' <summary>
    ''' Loads the tag picture from the folder that ImageFolderKensaku returns for this tag's image
    ''' setting: Tag_01.png for the selected tag and Tag_02.png for the others. It rotates the
    ''' picture to face the docked edge, stretches it over the tag rectangle, then writes the title
    ''' centred inside it.
    ''' </summary>
    Private Sub Tag_image_Display(ByVal ix1 As Integer)
        'タグ画像とタイトルの表示
        Dim brush As SolidBrush
        Dim rect As RectangleF
        Dim fnt As Font
        Dim grp As Graphics = Me.CreateGraphics()
        Dim imgPath As String
        Dim bmp As Bitmap
        Dim sf As New StringFormat

        Try
            If ix1 = TagsIndex Then                                                 '選択されているタグ
                ' Separators are written as backslashes and converted to the platform separator;
                ' the path is relative, so it resolves against the process's current directory.
                imgPath = ("Image\" & ImageFolderKensaku(kousei_tag_image(ix1)) & "\Tag_01.png").Replace("\"c, IO.Path.DirectorySeparatorChar)
            Else
                imgPath = ("Image\" & ImageFolderKensaku(kousei_tag_image(ix1)) & "\Tag_02.png").Replace("\"c, IO.Path.DirectorySeparatorChar)
            End If
            bmp = New Bitmap(imgPath)
            ' The images are drawn for a bottom strip as stored; a top strip turns them 180
            ' degrees, and left and right strips turn them 90 and 270 degrees.
            Select Case kousei_hyouji_ichi                                          '表示位置に合わせて画像を回転
                Case "T"
                    bmp.RotateFlip(RotateFlipType.Rotate180FlipNone)
                Case "B"
                Case "L"
                    bmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
                Case "R"
                    bmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
            End Select
            ' Width / bmp.Width times bmp.Width reduces to the tag width once rounded to Single,
            ' so the image is stretched to fill the tag rectangle.
            grp.DrawImage(bmp, Tags(ix1).X, Tags(ix1).Y, CSng(Tags(ix1).Width / bmp.Width) * bmp.Width, CSng(Tags(ix1).Height / bmp.Height) * bmp.Height)
            fnt = New Font(kousei_tag_fontname(ix1), kousei_tag_fontsize(ix1), kousei_tag_fontstyle(ix1))
            rect = New RectangleF(Tags(ix1).X, Tags(ix1).Y, Tags(ix1).Width, Tags(ix1).Height)
            ' The colour setting is read as four three-digit fields at offsets 0, 4, 8 and 12,
            ' with one character between them, giving alpha, red, green and blue. For example, 255
            ' 000 128 064 gives an opaque colour with red 0, green 128 and blue 64; a field above
            ' 255 makes CByte throw, which lands in the Catch.
            brush = New SolidBrush(Color.FromArgb(CByte(kousei_tag_fontcolor(ix1).Substring(0, 3)), _
                                                  CByte(kousei_tag_fontcolor(ix1).Substring(4, 3)), _
                                                  CByte(kousei_tag_fontcolor(ix1).Substring(8, 3)), _
                                                  CByte(kousei_tag_fontcolor(ix1).Substring(12, 3))))
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            ' Top and bottom strips lay the title out horizontally; left and right strips use
            ' vertical text so the title runs along the tag.
            If kousei_hyouji_ichi = "T" Or kousei_hyouji_ichi = "B" Then
                sf.FormatFlags = StringFormatFlags.DirectionRightToLeft
                grp.DrawString(kousei_tag_title(ix1), fnt, brush, rect, sf)
            Else
                sf.FormatFlags = StringFormatFlags.DirectionVertical
                grp.DrawString(kousei_tag_title(ix1), fnt, brush, rect, sf)
            End If
            bmp.Dispose()
            grp.Dispose()
            fnt.Dispose()
            brush.Dispose()
            sf.Dispose()
            brush.Dispose()
        Catch ex As Exception
            ' A tag that failed to draw still releases what was made for it.
            If bmp IsNot Nothing Then bmp.Dispose()
            grp.Dispose()
            If fnt IsNot Nothing Then fnt.Dispose()
            If brush IsNot Nothing Then brush.Dispose()
            sf.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Decides where the dragged tag's centre has landed and moves the tag's data there. Slot k
    ''' spans from the centre of tag k-1 to the centre of tag k, and slot 0 starts at the icon
    ''' panel's near edge. For example, with strip X 0 and tag width 80, slot 1 runs from 40 to 120
    ''' and slot 2 from 120 to 200, so a centre at 150 gives slot 2. A centre beyond the last tag's
    ''' centre, but still inside the icon panel, means after the last tag.
    ''' </summary>
    Private Sub TagIrekae()
        'タグの入れ替え
        Dim Idousaki, i As Integer
        Dim IrekaeSW As Boolean
        Dim savFontColor, savFontName As String
        Dim savFontSize As Single
        Dim savFontStyle As FontStyle
        Dim savIconImage(kousei_maxiconsu) As System.Drawing.Icon
        Dim savImage As String
        Dim savProgramIcon(kousei_maxiconsu), savProgramId(kousei_maxiconsu), savProgramName(kousei_maxiconsu) As String
        Dim savTitle As String
        Dim TagCenterX As Double = Tags(TagsIndex).X + Tags(TagsIndex).Width / 2        '移動タグの中心x座標
        Dim HaniEndX, HaniStartX As Double
        Dim TagCenterY As Double = Tags(TagsIndex).Y + Tags(TagsIndex).Height / 2       '移動タグの中心y座標
        Dim HaniEndY, HaniStartY As Double

        IrekaeSW = (False)
        ' Idousaki runs up to Yukou_TagSu so that the after-last case can be reached; when no
        ' range matches, IrekaeSW stays False and nothing moves.
        For Idousaki = (0) To Yukou_TagSu                                           '移動先の判定
            If kousei_hyouji_ichi = "T" Or kousei_hyouji_ichi = "B" Then            '左右表示
                If Idousaki = 0 Then
                    HaniStartX = IconHyojiRyouiki.X
                    HaniEndX = TagHyojiRyouiki.X + kousei_yokotag_width / 2
                Else
                    HaniStartX = TagHyojiRyouiki.X + (Idousaki - 1) * kousei_yokotag_width + kousei_yokotag_width / 2
                    HaniEndX = HaniStartX + kousei_yokotag_width
                End If
                If HaniStartX <= TagCenterX And TagCenterX < HaniEndX Then
                    IrekaeSW = (True)
                    Exit For
                End If
                If HaniEndX <= TagCenterX And TagCenterX < IconHyojiRyouiki.X + IconHyojiRyouiki.Width And Idousaki = Yukou_TagSu - 1 Then
                    Idousaki = Idousaki + 1                                         '最後のタグの後ろ
                    IrekaeSW = (True)
                    Exit For
                End If
            Else                                                                    '上下表示
                If Idousaki = 0 Then
                    HaniStartY = IconHyojiRyouiki.Y
                    HaniEndY = TagHyojiRyouiki.Y + kousei_tatetag_height / 2
                Else
                    HaniStartY = TagHyojiRyouiki.Y + (Idousaki - 1) * kousei_tatetag_height + kousei_tatetag_height / 2
                    HaniEndY = HaniStartY + kousei_tatetag_height
                End If
                If HaniStartY <= TagCenterY And TagCenterY < HaniEndY Then
                    IrekaeSW = (True)
                    Exit For
                End If
                If HaniEndY <= TagCenterY And TagCenterY < IconHyojiRyouiki.Y + IconHyojiRyouiki.Height And Idousaki = Yukou_TagSu - 1 Then
                    Idousaki = Idousaki + 1                                         '最後のタグの後ろ
                    IrekaeSW = (True)
                    Exit For
                End If
            End If
        Next

        ' The dragged tag's settings and all of its icon slots are saved first, because the
        ' shifting loop overwrites its old position.
        If IrekaeSW Then
            '移動するタグの内容を退避
            savImage = kousei_tag_image(TagsIndex)
            savFontName = kousei_tag_fontname(TagsIndex)
            savFontSize = kousei_tag_fontsize(TagsIndex)
            savFontStyle = kousei_tag_fontstyle(TagsIndex)
            savFontColor = kousei_tag_fontcolor(TagsIndex)
            savTitle = kousei_tag_title(TagsIndex)
            For i = (0) To kousei_maxiconsu
                savProgramName(i) = kousei_tag_programname(TagsIndex, i)
                savProgramId(i) = kousei_tag_programid(TagsIndex, i)
                savProgramIcon(i) = kousei_tag_programicon(TagsIndex, i)
                savIconImage(i) = IconImage(TagsIndex, i)
            Next
            ' Moving towards the end: the tags in between shift back one place and the saved tag
            ' lands at Idousaki - 1, its position once it has left its old index. For example, tag
            ' 0 dropped in slot 3 ends at index 2.
            If TagsIndex < Idousaki Then                                            '後ろへ移動
                For i = TagsIndex To Idousaki - 2
                    TagNaiyouIdou(i, (i + 1))
                Next
                kousei_tag_image(Idousaki - 1) = savImage
                kousei_tag_fontname(Idousaki - 1) = savFontName
                kousei_tag_fontsize(Idousaki - 1) = savFontSize
                kousei_tag_fontstyle(Idousaki - 1) = savFontStyle
                kousei_tag_fontcolor(Idousaki - 1) = savFontColor
                kousei_tag_title(Idousaki - 1) = savTitle
                For i = (0) To kousei_maxiconsu
                    kousei_tag_programname(Idousaki - 1, i) = savProgramName(i)
                    kousei_tag_programid(Idousaki - 1, i) = savProgramId(i)
                    kousei_tag_programicon(Idousaki - 1, i) = savProgramIcon(i)
                    IconImage(Idousaki - 1, i) = savIconImage(i)
                Next
                TagsIndex = Idousaki - 1
                ' Only the newly selected tag is redrawn here; the caller's GamenHyoji lays out
                ' and repaints the whole strip afterwards.
                Tag_image_Display(TagsIndex)
            ElseIf TagsIndex > Idousaki Then                                        '前へ移動
                For i = TagsIndex To Idousaki + 1 Step -1
                    TagNaiyouIdou(i, (i - 1))
                Next
                kousei_tag_image(Idousaki) = savImage
                kousei_tag_fontname(Idousaki) = savFontName
                kousei_tag_fontsize(Idousaki) = savFontSize
                kousei_tag_fontstyle(Idousaki) = savFontStyle
                kousei_tag_fontcolor(Idousaki) = savFontColor
                kousei_tag_title(Idousaki) = savTitle
                For i = (0) To kousei_maxiconsu
                    kousei_tag_programname(Idousaki, i) = savProgramName(i)
                    kousei_tag_programid(Idousaki, i) = savProgramId(i)
                    kousei_tag_programicon(Idousaki, i) = savProgramIcon(i)
                    IconImage(Idousaki, i) = savIconImage(i)
                Next
                TagsIndex = Idousaki
                Tag_image_Display(TagsIndex)
            End If
        End If
    End Sub
#End Region

#Region " アイコン表示処理 "
    ''' <summary>
    ''' Gives every icon slot the configured icon size; positions are set later by IconBasyoSet.
    ''' </summary>
    Private Sub Icons_size_set()
        'アイコンの大きさ設定
        Dim i As Integer

        For i = (0) To kousei_maxiconsu
            Icon_size_set(i)
        Next
    End Sub

    Private Sub Icon_size_set(ByVal ix1 As Integer)
        Icons(ix1).Width = kousei_icon_width
        Icons(ix1).Height = kousei_icon_height
    End Sub

    ''' <summary>
    ''' Places slot ix1 along the panel with a gap before each icon: X = panel X + gap × (ix1 + 1) +
    ''' icon width × ix1. For example, gap 8 and width 32 put slot 2 at panel X + 88. For side
    ''' docking the same layout runs down the panel, with kousei_icon_sukimaWidth still the gap
    ''' between icons and kousei_icon_sukimaHeight the margin across the panel.
    ''' </summary>
    Private Sub IconBasyoSet(ByVal ix1 As Integer)
        'アイコンの表示位置設定
        If kousei_hyouji_ichi = "T" Or kousei_hyouji_ichi = "B" Then
            Icons(ix1).X = IconHyojiRyouiki.X + kousei_icon_sukimaWidth * (ix1 + 1) + kousei_icon_width * ix1
            Icons(ix1).Y = IconHyojiRyouiki.Y + kousei_icon_sukimaHeight
        Else
            Icons(ix1).X = IconHyojiRyouiki.X + kousei_icon_sukimaHeight
            Icons(ix1).Y = IconHyojiRyouiki.Y + kousei_icon_sukimaWidth * (ix1 + 1) + kousei_icon_height * ix1
        End If
    End Sub

    ''' <summary>
    ''' Draws icon ix1 grown by half the gap on every side, so it just fills the space up to its
    ''' neighbours; with width 32 and gap 8 it covers X - 4 to X + 36. It uses the same icon source
    ''' as IconDisplay, and any failure, such as an unreadable icon file, is ignored and nothing is
    ''' drawn.
    ''' </summary>
    Private Sub Icon_Senobi(ByVal ix1 As Integer)
        'アイコン拡大表示
        Dim grp As Graphics = Me.CreateGraphics()
        Dim bmp As Bitmap
        Dim KakudaiX, KakudaiY As Double

        Select Case kousei_hyouji_ichi
            Case "T", "B"
                KakudaiX = kousei_icon_sukimaWidth / 2
                KakudaiY = kousei_icon_sukimaHeight / 2
            Case "L", "R"
                KakudaiX = kousei_icon_sukimaHeight / 2
                KakudaiY = kousei_icon_sukimaWidth / 2
        End Select
        Try
            If kousei_tag_programicon(TagsIndex, ix1) = "0" Then
                bmp = New Bitmap(IconImage(TagsIndex, ix1).ToBitmap())
            Else
                bmp = New Bitmap(kousei_tag_programicon(TagsIndex, ix1))
            End If
            grp.DrawImage(bmp, CInt(Icons(ix1).X - KakudaiX), CInt(Icons(ix1).Y - KakudaiY), _
                          CSng((Icons(ix1).Width + KakudaiX * 2) / bmp.Width) * bmp.Width, _
                          CSng((Icons(ix1).Height + KakudaiY * 2) / bmp.Height) * bmp.Height)
            bmp.Dispose()
        Catch ex As Exception
        End Try
        grp.Dispose()
    End Sub

    ''' <summary>
    ''' Undoes Icon_Senobi by filling the same grown rectangle with the sampled panel colour and
    ''' then drawing the icon at normal size over it. This works only where the panel background
    ''' around the icon is that one plain colour.
    ''' </summary>
    Private Sub Icon_Senobi_modosi(ByVal hix1 As Integer)
        '拡大したアイコンを元に戻す
        Dim grp As Graphics = Me.CreateGraphics()
        Dim KakudaiX, KakudaiY As Double

        Select Case kousei_hyouji_ichi
            Case "T", "B"
                KakudaiX = kousei_icon_sukimaWidth / 2
                KakudaiY = kousei_icon_sukimaHeight / 2
            Case "L", "R"
                KakudaiX = kousei_icon_sukimaHeight / 2
                KakudaiY = kousei_icon_sukimaWidth / 2
        End Select
        Using brush As New SolidBrush(savIconColor)
            grp.FillRectangle(brush, CInt(Icons(hix1).X - KakudaiX), CInt(Icons(hix1).Y - KakudaiY), _
                              CSng(Icons(hix1).Width + KakudaiX * 2), CSng(Icons(hix1).Height + KakudaiY * 2))
        End Using
        IconDisplay(hix1)
        grp.Dispose()
    End Sub

    ''' <summary>
    ''' Redraws the icon panel for the selected tag. It draws the background Icon_03.png from the
    ''' tag's image folder, rotated like the tags and stretched to the panel, then every used slot
    ''' with the selected icon last. If the background cannot be loaded, the program shows an error
    ''' and terminates with End.
    ''' </summary>
    Public Sub IconHyoujiRyouikiImageDisplay()
        'アイコン表示領域の表示
        Dim bmp As Bitmap = Nothing

        ' A tag without an image setting gets no panel drawing at all, not even the background.
        If kousei_tag_image(TagsIndex) <> Nothing Then
            Dim imgPath As String
            Dim i As Integer
            Dim grp As Graphics = Me.CreateGraphics()

            imgPath = ("Image\" & ImageFolderKensaku(kousei_tag_image(TagsIndex)) & "\Icon_03.png").Replace("\"c, IO.Path.DirectorySeparatorChar)
            Try
                bmp = New Bitmap(imgPath)
            Catch ex As Exception
                MsgBox("Imageフォルダが存在しません。", MsgBoxStyle.Critical)
                End
            End Try
            ' The centre pixel is taken as the plain background colour; turning the image about
            ' its centre does not move that pixel.
            savIconColor = bmp.GetPixel(CInt(bmp.Width / 2), CInt(bmp.Height / 2))   '拡大時の背景色を退避
            Select Case kousei_hyouji_ichi                                          '表示位置に合わせて画像を回転
                Case "T"
                    bmp.RotateFlip(RotateFlipType.Rotate180FlipNone)
                Case "B"
                Case "L"
                    bmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
                Case "R"
                    bmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
            End Select
            grp.DrawImage(bmp, IconHyojiRyouiki.X, IconHyojiRyouiki.Y, _
                          CSng(IconHyojiRyouiki.Width / bmp.Width) * bmp.Width, _
                          CSng(IconHyojiRyouiki.Height / bmp.Height) * bmp.Height)
            For i = (0) To Yukou_IconSu - 1                                         'アイコンの表示（選択されているアイコンは最後に表示）
                If i <> IconsIndex Then
                    IconDisplay(i)
                End If
            Next
            ' IconsIndex can be left pointing past the used slots, for example after a delete, so
            ' it is drawn only while it is still in range.
            If IconsIndex < Yukou_IconSu Then
                IconDisplay(IconsIndex)
            End If
            bmp.Dispose()
            grp.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Draws one icon slot. Its position comes from IconBasyoSet unless a drag is in progress; the
    ''' frame image Icon_04.png is drawn first, then the program icon. A programicon value of "0"
    ''' means the icon held in IconImage, and any other value is read as an image file path. Errors
    ''' in the second part are ignored, so a slot whose icon cannot be loaded shows only its frame.
    ''' </summary>
    Private Sub IconDisplay(ByVal hix1 As Integer)
        'アイコンの表示
        Dim grp As Graphics = Me.CreateGraphics()

        If Not IconMoveSw Then
            IconBasyoSet(hix1)
        End If
        Dim imgPath As String = ("Image\" & ImageFolderKensaku(kousei_tag_image(TagsIndex)) & "\Icon_04.png").Replace("\"c, IO.Path.DirectorySeparatorChar)
        Dim bmp As New Bitmap(imgPath)
        grp.DrawImage(bmp, Icons(hix1).X, Icons(hix1).Y, _
                      CSng(Icons(hix1).Width / bmp.Width) * bmp.Width, _
                      CSng(Icons(hix1).Height / bmp.Height) * bmp.Height)
        bmp.Dispose()
        Dim cm As ColorMatrix
        Dim ia As ImageAttributes
        Try
            If kousei_tag_programicon(TagsIndex, hix1) = "0" Then
                bmp = New Bitmap(IconImage(TagsIndex, hix1).ToBitmap())
            Else
                bmp = New Bitmap(kousei_tag_programicon(TagsIndex, hix1))
            End If
            ' Faded drawing scales only the alpha channel, by 0.2, and leaves the colours
            ' unchanged, so a fully opaque pixel is drawn at 20 percent opacity.
            If IconUsuku Then                                                       '薄く表示
                cm = New ColorMatrix
                cm.Matrix00 = 1
                cm.Matrix11 = 1
                cm.Matrix22 = 1
                cm.Matrix33 = 0.2F
                cm.Matrix44 = 1
                ia = New ImageAttributes
                ia.SetColorMatrix(cm)
                grp.DrawImage(bmp, New Rectangle(Icons(hix1).X, Icons(hix1).Y, Icons(hix1).Width, Icons(hix1).Height), _
                              0, 0, bmp.Width, bmp.Height, GraphicsUnit.Pixel, ia)
                ia.Dispose()
            Else
                grp.DrawImage(bmp, Icons(hix1).X, Icons(hix1).Y, _
                              CSng(Icons(hix1).Width / bmp.Width) * bmp.Width, _
                              CSng(Icons(hix1).Height / bmp.Height) * bmp.Height)
            End If
            bmp.Dispose()
        Catch ex As Exception
        End Try
        grp.Dispose()
    End Sub

    ''' <summary>
    ''' Uses the same drop-slot idea as TagIrekae, with gaps between icons. Slot k spans from the
    ''' centre of icon k-1 to the centre of icon k. With panel X 0, width 32 and gap 8, the centres
    ''' are 24, 64 and 104, so slot 1 runs from 24 to 64 and slot 2 from 64 to 104; slot 0 starts
    ''' one icon width before the panel. The centre must also lie within the icon row across the
    ''' panel.
    ''' </summary>
    Private Sub IconIrekae()
        'アイコンの入れ替え
        Dim Idousaki, i As Integer
        Dim IrekaeSW As Boolean = (False)
        Dim savIconImage As System.Drawing.Icon
        Dim savProgramIcon, savProgramId, savProgramName As String
        Dim IconCenterX As Double = Icons(IconsIndex).X + Icons(IconsIndex).Width / 2      '移動アイコンの中心x座標
        Dim HaniEndX, HaniStartX As Double
        Dim IconCenterY As Double = Icons(IconsIndex).Y + Icons(IconsIndex).Height / 2     '移動アイコンの中心y座標
        Dim HaniEndY, HaniStartY As Double

        For Idousaki = (0) To Yukou_IconSu                                          '移動先の判定
            If kousei_hyouji_ichi = "T" Or kousei_hyouji_ichi = "B" Then            '左右表示
                HaniStartY = IconHyojiRyouiki.Y + kousei_icon_sukimaHeight
                HaniEndY = HaniStartY + kousei_icon_height
                Select Case Idousaki
                    Case 0
                        HaniStartX = IconHyojiRyouiki.X - kousei_icon_width
                        HaniEndX = IconHyojiRyouiki.X + kousei_icon_sukimaWidth + kousei_icon_width / 2
                    Case Else
                        HaniStartX = IconHyojiRyouiki.X + (Idousaki - 1) * kousei_icon_width + kousei_icon_width / 2 + Idousaki * kousei_icon_sukimaWidth
                        HaniEndX = HaniStartX + kousei_icon_width + kousei_icon_sukimaWidth
                End Select
                If HaniStartX <= IconCenterX And IconCenterX < HaniEndX And HaniStartY <= IconCenterY And IconCenterY <= HaniEndY Then
                    IrekaeSW = (True)
                    Exit For
                End If
                If HaniEndX <= IconCenterX And IconCenterX < IconHyojiRyouiki.Width And Idousaki = Yukou_IconSu - 1 Then
                    Idousaki = Idousaki + 1                                         '最後のアイコンの後ろ
                    IrekaeSW = (True)
                    Exit For
                End If
            Else                                                                    '上下表示
                HaniStartX = IconHyojiRyouiki.X + kousei_icon_sukimaHeight
                HaniEndX = HaniStartX + kousei_icon_width
                Select Case Idousaki
                    Case 0
                        HaniStartY = IconHyojiRyouiki.Y - kousei_icon_height
                        HaniEndY = IconHyojiRyouiki.Y + kousei_icon_sukimaWidth + kousei_icon_height / 2
                    Case Else
                        HaniStartY = IconHyojiRyouiki.Y + (Idousaki - 1) * kousei_icon_height + kousei_icon_height / 2 + Idousaki * kousei_icon_sukimaWidth
                        HaniEndY = HaniStartY + kousei_icon_height + kousei_icon_sukimaWidth
                End Select
                If HaniStartY <= IconCenterY And IconCenterY < HaniEndY And HaniStartX <= IconCenterX And IconCenterX <= HaniEndX Then
                    IrekaeSW = (True)
                    Exit For
                End If
                If HaniEndY <= IconCenterY And IconCenterY < IconHyojiRyouiki.Height And Idousaki = Yukou_IconSu - 1 Then
                    Idousaki = Idousaki + 1                                         '最後のアイコンの後ろ
                    IrekaeSW = (True)
                    Exit For
                End If
            End If
        Next

        If IrekaeSW Then
            '移動するアイコンの内容を退避
            savProgramName = kousei_tag_programname(TagsIndex, IconsIndex)
            savProgramId = kousei_tag_programid(TagsIndex, IconsIndex)
            savProgramIcon = kousei_tag_programicon(TagsIndex, IconsIndex)
            savIconImage = IconImage(TagsIndex, IconsIndex)
            ' Shifting mirrors TagIrekae, but only within the selected tag: the dragged entry
            ' lands at Idousaki - 1 when moving towards the end and at Idousaki when moving
            ' towards the start.
            If IconsIndex < Idousaki Then                                           '後ろへ移動
                For i = IconsIndex To Idousaki - 2
                    IconNaiyouIdou(i, (i + 1))
                Next
                kousei_tag_programname(TagsIndex, Idousaki - 1) = savProgramName
                kousei_tag_programid(TagsIndex, Idousaki - 1) = savProgramId
                kousei_tag_programicon(TagsIndex, Idousaki - 1) = savProgramIcon
                IconImage(TagsIndex, Idousaki - 1) = savIconImage
            ElseIf IconsIndex > Idousaki Then                                       '前へ移動
                For i = IconsIndex To Idousaki + 1 Step -1
                    IconNaiyouIdou(i, (i - 1))
                Next
                kousei_tag_programname(TagsIndex, Idousaki) = savProgramName
                kousei_tag_programid(TagsIndex, Idousaki) = savProgramId
                kousei_tag_programicon(TagsIndex, Idousaki) = savProgramIcon
                IconImage(TagsIndex, Idousaki) = savIconImage
            End If
        End If
        ' Redraws whether or not anything moved, which also snaps a dragged icon back to a slot
        ' position when the drop matched no slot.
        IconHyoujiRyouikiImageDisplay()
    End Sub

    ''' <summary>
    ''' Copies all four per-icon values of the selected tag from slot Idoumoto into slot Idousaki.
    ''' The source keeps its values, so callers overwrite or clear it afterwards.
    ''' </summary>
    Private Sub IconNaiyouIdou(ByVal Idousaki As Integer, ByVal Idoumoto As Integer)
        'アイコンの内容を移動
        kousei_tag_programname(TagsIndex, Idousaki) = kousei_tag_programname(TagsIndex, Idoumoto)
        kousei_tag_programid(TagsIndex, Idousaki) = kousei_tag_programid(TagsIndex, Idoumoto)
        kousei_tag_programicon(TagsIndex, Idousaki) = kousei_tag_programicon(TagsIndex, Idoumoto)
        IconImage(TagsIndex, Idousaki) = IconImage(TagsIndex, Idoumoto)
    End Sub

    ''' <summary>
    ''' Resets a slot to empty: no name, no id and icon "0". GamenHyoji's icon count relies on the
    ''' id being cleared.
    ''' </summary>
    Private Sub IconNaiyouDelete(ByVal DelIndex As Integer)
        'アイコンの内容を削除
        kousei_tag_programname(TagsIndex, DelIndex) = Nothing
        kousei_tag_programid(TagsIndex, DelIndex) = Nothing
        kousei_tag_programicon(TagsIndex, DelIndex) = "0"
        IconImage(TagsIndex, DelIndex) = Nothing
    End Sub
#End Region

#Region " Sub GamenHyoji( タグインデックス )"
    ' GamenHyoji( タグインデックス )
    ' -------------------------------------------------------------------------------
    '   機能      :画面表示全てを行う
    '             
    '   返り値    :無し
    '
    '   機能説明  :アイコン表示領域とタグ表示領域の大きさと位置の設定、画面表示を行う。
    '             
    '             
    '   備考      :
    ' -------------------------------------------------------------------------------
    Public Sub GamenHyoji(ByVal TagsIndex As Integer)
        ' The TagsIndex parameter hides the shared selection of the same name inside this method.
        ' Every call in this class passes the shared value, while Tags_Display and
        ' IconHyoujiRyouikiImageDisplay read the shared one directly.
        Dim ScreenSizeW, ScreenSizeH, i As Integer                          '作業用
        Dim ScreenPos As Point                                              '画面サイズ取得用
        Dim ALeft, ATop As Integer                                          '位置計算用
        Dim yukou_iconno As Integer                                         '有効なアイコンの数
        '作業用変数の初期化
        ScreenPos = New Point
        yukou_iconno = (0)
        'タグ表示処理
        '　画面サイズWとHの取得
        ScreenSizeW = System.Windows.Forms.Screen.GetWorkingArea(Me).Width
        ' Both sizes come from the working area of the screen holding the form, which leaves out
        ' areas such as the taskbar.
        ScreenSizeH = System.Windows.Forms.Screen.GetWorkingArea(Me).Height
        '　タグ表示領域の幅と高さの設定
        If kousei_hyouji_ichi = "T" Or kousei_hyouji_ichi = "B" Then
            TagHyojiRyouiki.Width = kousei_yokotag_width * Yukou_TagSu
            TagHyojiRyouiki.Height = kousei_yokotag_height
        Else
            TagHyojiRyouiki.Width = kousei_tatetag_width
            TagHyojiRyouiki.Height = kousei_tatetag_height * Yukou_TagSu
        End If
        '　アイコン 表示幅と高さの設定
        If IconHyojiRyouikiSW Or kousei_kidou_mode = "setting" Then                 'アイコン表示
            yukou_iconno = (0)
            'アイコン個数取得
            For i = (0) To kousei_maxiconsu
                ' Counts every slot that has an id, not just a leading run, so the used slots must
                ' stay packed from 0.
                If Not kousei_tag_programid(TagsIndex, i) = Nothing Then yukou_iconno = yukou_iconno + 1
            Next
            Yukou_IconSu = yukou_iconno                                             '設定されているアイコン数取得
            ' The panel is never sized for fewer than five icons. With icon width 32 and gap 8,
            ' three icons still give 32 × 5 + 8 × 6 = 208 along the edge, and a tag strip longer
            ' than that widens the panel to match.
            If yukou_iconno < 5 Then yukou_iconno = 5                               '表示するアイコン数５個未満の時、アイコン数５個として表示領域計算
            If kousei_hyouji_ichi = "T" Or kousei_hyouji_ichi = "B" Then             '上下表示
                IconHyojiRyouiki.Width = kousei_icon_width * yukou_iconno + kousei_icon_sukimaWidth * (yukou_iconno + 1) 'アイコン表示領域の幅設定
                If IconHyojiRyouiki.Width < TagHyojiRyouiki.Width Then              'タグ表示幅（タグが左右に表示されている時は、タグ表示領域の幅に合わせる）
                    IconHyojiRyouiki.Width = TagHyojiRyouiki.Width
                End If
                IconHyojiRyouiki.Height = kousei_icon_height + kousei_icon_sukimaHeight * 2 'アイコン表示領域の高さ設定
            Else                                                                    '左右表示
                IconHyojiRyouiki.Width = kousei_icon_width + kousei_icon_sukimaHeight * 2 'アイコン表示領域の幅設定
                ' For side docking the same sums run down the panel, and the panel is at least as
                ' tall as the tag strip.
                IconHyojiRyouiki.Height = kousei_icon_height * yukou_iconno + kousei_icon_sukimaWidth * (yukou_iconno + 1) 'アイコン表示領域の高さ設定
                If IconHyojiRyouiki.Height < TagHyojiRyouiki.Height Then            'タグ表示領域が上下に表示されている時、タグ表示領域の幅にあわせる
                    IconHyojiRyouiki.Height = TagHyojiRyouiki.Height
                End If
            End If
        Else
            IconHyojiRyouiki.Width = 0
            IconHyojiRyouiki.Height = 0
        End If
        'フォーム　幅　と　高さの設定
        If kousei_hyouji_ichi = "T" Or kousei_hyouji_ichi = "B" Then
            ' Along the edge the form takes the longer of the panel and the strip; across the edge
            ' it stacks them. For example, a top strip of three 80-wide tags (240) and a 208 panel
            ' gives form width 240 and a height of panel height plus tag height.
            If IconHyojiRyouiki.Width > TagHyojiRyouiki.Width Then                  'フォームの幅はアイコンとタグの大きい方を設定
                Me.Width = IconHyojiRyouiki.Width
            Else
                Me.Width = TagHyojiRyouiki.Width
            End If
            Me.Height = IconHyojiRyouiki.Height + TagHyojiRyouiki.Height            'フォームの高さはアイコンとタグの高さの合計
        Else
            If IconHyojiRyouiki.Height > TagHyojiRyouiki.Height Then                'フォームの高さはアイコンとタグの大きい方を設定
                Me.Height = IconHyojiRyouiki.Height
            Else
                Me.Height = TagHyojiRyouiki.Height
            End If
            Me.Width = IconHyojiRyouiki.Width + TagHyojiRyouiki.Width              'フォームの幅はアイコンとタグの幅の合計
        End If
        '　フォーム表示位置設定 タグ、アイコン左上の表示座標設定　
        '　　位置計算（よりの表示 up\left\center\right\down)
        '　　　　　タグの表示
        If kousei_hyouji_ichi = "T" Or kousei_hyouji_ichi = "B" Then                'タグの表示　左右表示
            Select Case kousei_yori_houkou                                          '上下よりの表示方向
                Case "left"                                                         '左によせて表示
                    ScreenPos.X = (0)
                Case "center"                                                       '中央に寄せて表示
                    ScreenPos.X = (ScreenSizeW - Me.Width) / 2
                Case "right"                                                        '右によせて表示
                    ScreenPos.X = (ScreenSizeW - Me.Width)
            End Select

        Else                                                                        'タグの表示　上下表示
            Select Case kousei_yori_houkou                                          '左右よりの表示方向
                Case "left"                                                         '上によせて表示
                    ScreenPos.Y = 0
                Case "center"                                                       '中央に寄せて表示
                    ScreenPos.Y = (ScreenSizeH - Me.Height) / 2
                Case "right"                                                        '下によせて表示
                    ScreenPos.Y = (ScreenSizeH - Me.Height)
            End Select
        End If


        '　フォームの表示位置設定
        Select Case kousei_hyouji_ichi
            ' The docked edge fixes the other coordinate: top and left docking use 0, while bottom
            ' and right docking use the far side of the working area minus the form size.
            Case "T"                                                                '画面上部
                ScreenPos.Y = (0)
            Case "B"                                                                '画面下部
                ScreenPos.Y = (ScreenSizeH - Me.Height)
            Case "L"                                                                '画面左部
                ScreenPos.X = (0)
            Case "R"                                                                '画面右部
                ScreenPos.X = (ScreenSizeW - Me.Width)
        End Select
        '　　座標設定
        Me.Location = ScreenPos
        'フォームの表示方法設定
        Select Case kousei_hyouji_houhou
            ' normal clears TopMost, temae sets it, and oku leaves it as it was.
            Case "normal"
                Me.TopMost = False
            Case "temae"
                Me.TopMost = True
            Case "oku"
        End Select
        'フォーム塗りつぶし
        Form_Nuritubusi()

        'アイコン表示位置設定
        If IconHyojiRyouikiSW Or kousei_kidou_mode = "setting" Then                 'アイコン表示
            '　アイコン表示領域の左上座標の座標系(x,y)の設定
            If kousei_hyouji_ichi = "T" Or kousei_hyouji_ichi = "B" Then
                Select Case kousei_yori_houkou                                      '上下よりの表示方向
                    Case "left"                                                     '左によせて表示
                        IconHyojiRyouiki.X = (0)
                    Case "center"                                                   '中央に寄せて表示
                        IconHyojiRyouiki.X = (Me.Width - IconHyojiRyouiki.Width) / 2
                    Case "right"                                                    '右によせて表示
                        IconHyojiRyouiki.X = (Me.Width - IconHyojiRyouiki.Width)
                End Select

            Else
                Select Case kousei_yori_houkou                                      '左右よりの表示方向
                    Case "left"                                                     '上によせて表示
                        IconHyojiRyouiki.Y = 0
                    Case "center"                                                   '中央に寄せて表示
                        IconHyojiRyouiki.Y = (Me.Height - IconHyojiRyouiki.Height) / 2
                    Case "right"                                                    '下によせて表示
                        IconHyojiRyouiki.Y = (Me.Height - IconHyojiRyouiki.Height)
                End Select
            End If

            ' Across the edge the panel sits against the screen edge and the tag strip on the
            ' inner side. For top docking the panel is at Y 0 and the tags at Y equal to the panel
            ' height; for bottom docking the tags are at 0 and the panel below them.
            Select Case kousei_hyouji_ichi
                Case "T"                                                            'アイコン表示領域の左上座標の座標系(x,y)の設定
                    IconHyojiRyouiki.Y = (0)
                Case "B"
                    IconHyojiRyouiki.Y = (Me.Height - IconHyojiRyouiki.Height)
                Case "L"
                    IconHyojiRyouiki.X = (0)
                Case "R"
                    IconHyojiRyouiki.X = (Me.Width - IconHyojiRyouiki.Width)
            End Select

            ' The icons are drawn before the tag positions are set; the icon drawing does not read
            ' them.
            IconHyoujiRyouikiImageDisplay()

        End If
        'タグの表示位置設定
        If kousei_hyouji_ichi = "T" Or kousei_hyouji_ichi = "B" Then                'タグの表示　左右表示
            Select Case kousei_yori_houkou                                          '上下よりの表示方向
                Case "left"                                                         '左によせて表示
                    TagHyojiRyouiki.X = 0
                Case "center"                                                       '中央に寄せて表示
                    TagHyojiRyouiki.X = (Me.Width - TagHyojiRyouiki.Width) / 2
                Case "right"                                                        '右によせて表示
                    TagHyojiRyouiki.X = (Me.Width - TagHyojiRyouiki.Width)
            End Select

        Else                                                                        'タグの表示　上下表示
            Select Case kousei_yori_houkou                                          '左右よりの表示方向
                Case "left"                                                         '上によせて表示
                    TagHyojiRyouiki.Y = 0
                Case "center"                                                       '中央に寄せて表示
                    TagHyojiRyouiki.Y = (Me.Height - TagHyojiRyouiki.Height) / 2
                Case "right"                                                        '下によせて表示
                    TagHyojiRyouiki.Y = (Me.Height - TagHyojiRyouiki.Height)
            End Select
        End If

        ' Because the strip's inner offset equals the panel's size, a closed panel of size 0 puts
        ' the tags right against the screen edge.
        Select Case kousei_hyouji_ichi
            Case "T"                                                                'タグの表示位置設定
                TagHyojiRyouiki.Y = IconHyojiRyouiki.Height
            Case "B"
                TagHyojiRyouiki.Y = 0
            Case "L"
                TagHyojiRyouiki.X = IconHyojiRyouiki.Width
            Case "R"
                TagHyojiRyouiki.X = 0
        End Select
        ALeft = TagHyojiRyouiki.X                                                   'タグ表示領域の開始座標計算
        ATop = TagHyojiRyouiki.Y
        ' Tags are laid end to end from the strip origin, one tag size apart; for example,
        ' starting at 40 with width 80 they sit at X 40, 120 and 200.
        For i = (0) To Yukou_TagSu - 1                                              'タグの個数（有効）ループ
            Tags(i).X = ALeft
            Tags(i).Y = ATop
            If kousei_hyouji_ichi = "T" Or kousei_hyouji_ichi = "B" Then            'タグの表示路大場所決定
                ALeft = ALeft + kousei_yokotag_width                                'x座標設定（左右表示）
            ElseIf kousei_hyouji_ichi = "L" Or kousei_hyouji_ichi = "R" Then
                ATop = ATop + kousei_tatetag_height                                 ''y座標設定（上下表示）
            End If
        Next
        ' Paints the tags at the positions just computed, after clearing their band.
        Tags_Display()
    End Sub
#End Region

#Region "タスクトレイ"

    ''' <summary>
    ''' Clicking the tray icon brings the form forward and redraws it.
    ''' </summary>
    Private Sub NotifyIcon1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon1.Click
        Me.Activate()
        GamenHyoji(TagsIndex)

    End Sub

    ''' <summary>
    ''' Settings dialog: on OK the tag sizes are re-read, the form is redrawn and the configuration
    ''' is saved at once, whereas setting-mode edits are saved only on the return to normal mode.
    ''' </summary>
    Private Sub MenuItemUserSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemUserSetting.Click
        Dim fu_usersetting As New Form_UserSetting

        fu_usersetting.ShowDialog(Me)
        If fu_usersetting.DialogResult = DialogResult.OK Then
            Tag_size_set()                                                          'タグの大きさ設定
            Tags_Display()                                                          'タグの表示
            GamenHyoji(TagsIndex)
            hensu_to_doc()
            DocSave()
        End If
        fu_usersetting.Dispose()
    End Sub

    ''' <summary>
    ''' Shows the version dialog modally and disposes of it when it closes.
    ''' </summary>
    Private Sub MenuItemVersion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemVersion.Click
        Dim fu_version As New Form_Version

        fu_version.ShowDialog(Me)
        fu_version.Dispose()
    End Sub

    ''' <summary>
    ''' Shutdown is handed to Launcher.EndSyori, together with this form.
    ''' </summary>
    Private Sub MenuItemEnd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemEnd.Click
        Launcher.EndSyori(Me)
    End Sub
#End Region

#Region "コンテクストメニューのタグ右クリックメニュー処理"

    ''' <summary>
    ''' Adjusts the tag menu before it opens, and the insert labels follow the strip's direction.
    ''' Inserting after the selection needs a free slot after it and an empty last slot; inserting
    ''' before it needs only the empty last slot. Delete is disabled when slot 1 has no title, so
    ''' the last remaining tag cannot be deleted.
    ''' </summary>
    Private Sub ContextMenu2_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu2.Popup
        'タグ右クリックメニュー
        If kousei_hyouji_ichi = "T" Or kousei_hyouji_ichi = "B" Then              'タグの挿入メニュー表示上書き
            MenuItemTagRightInsert.Text = "タグの追加（右側に追加）"
            MenuItemTagLeftInsert.Text = "タグの追加（左側に追加）"
        Else
            MenuItemTagRightInsert.Text = "タグの追加（下側に追加）"
            MenuItemTagLeftInsert.Text = "タグの追加（上側に追加）"
        End If
        If TagsIndex = kousei_maxtagsu Or kousei_tag_title(kousei_maxtagsu) <> Nothing Then                   'タグ追加メニュー選択可能、不可能チェック
            MenuItemTagRightInsert.Enabled = (False)
        Else
            MenuItemTagRightInsert.Enabled = (True)
        End If
        If kousei_tag_title(kousei_maxtagsu) <> Nothing Then
            MenuItemTagLeftInsert.Enabled = (False)
        Else
            MenuItemTagLeftInsert.Enabled = (True)
        End If
        If kousei_tag_title(1) = Nothing Then                                       'タグ削除メニュー選択可能、不可能チェック
            MenuItemTagDelete.Enabled = (False)
        Else
            MenuItemTagDelete.Enabled = (True)
        End If
    End Sub

    ''' <summary>
    ''' Opens the property dialog for the selected tag; on OK that tag and then the whole form are
    ''' redrawn. The insert handlers also open it through PerformClick.
    ''' </summary>
    Private Sub MenuItemTagsProperty_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemTagsProperty.Click
        'クリックされたタグのプロパティメニューの処理
        Dim fu_tag_settings As New Form_Tag_Settings

        fu_tag_settings.ShowDialog(Me)
        If fu_tag_settings.DialogResult = DialogResult.OK Then
            Tag_image_Display(TagsIndex)
            GamenHyoji(TagsIndex)
        End If
        fu_tag_settings.Dispose()

    End Sub

    ''' <summary>
    ''' Inserts an empty tag after the selection. Slots from the end down to TagsIndex + 1 shift one
    ''' place towards the end; the freed slot is cleared and selected, then given a default title
    ''' and an image setting made from its one-based position in two digits, so index 2 gives "03".
    ''' </summary>
    Private Sub MenuItemTagRightInsert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemTagRightInsert.Click
        'タグの追加（右側に追加）
        Dim i As Integer
        For i = kousei_maxtagsu To TagsIndex + 1 Step -1                                        '挿入個所以降データ後退
            TagNaiyouIdou(i, (i - 1))
        Next
        TagNaiyouDelete(TagsIndex + 1)                                              '挿入個所を削除
        TagsIndex = TagsIndex + 1                                                   '選択されているタグの位置=挿入タグ位置設定
        Yukou_TagSu = Yukou_TagSu + 1                                               '有効個数＋１
        kousei_tag_title(TagsIndex) = "新しいタグ"
        kousei_tag_image(TagsIndex) = Val(TagsIndex + 1).ToString("00")
        GamenHyoji(TagsIndex)
        IconKakudaiSW = (False)
        savIconindex = (99)
        ' PerformClick runs MenuItemTagsProperty_Click as if it had been chosen from the menu,
        ' opening the property dialog for the new tag.
        MenuItemTagsProperty.PerformClick()
    End Sub

    ''' <summary>
    ''' Uses the same shift as the insert after the selection, but the cleared slot is the selection
    ''' itself, so the new tag takes the current index and the previously selected tag moves one
    ''' place later.
    ''' </summary>
    Private Sub MenuItemTagLeftInsert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemTagLeftInsert.Click
        'タグの追加（左側に追加）
        Dim i As Integer
        For i = kousei_maxtagsu To TagsIndex + 1 Step -1                                        '挿入個所以降データ後退
            TagNaiyouIdou(i, (i - 1))
        Next
        TagNaiyouDelete(TagsIndex)                                                  '挿入個所を削除
        Yukou_TagSu = Yukou_TagSu + 1                                               '有効個数＋１
        kousei_tag_title(TagsIndex) = "新しいタグ"
        kousei_tag_image(TagsIndex) = Val(TagsIndex + 1).ToString("00")
        GamenHyoji(TagsIndex)
        IconKakudaiSW = (False)
        savIconindex = (99)
        MenuItemTagsProperty.PerformClick()
    End Sub

    ''' <summary>
    ''' Deletes the selected tag after confirmation. It asks a second time when slot 0 has a
    ''' program, which means the tag has icons, since used slots are packed from 0. Later tags move
    ''' one place forward and the last slot is cleared.
    ''' </summary>
    Private Sub MenuItemTagDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemTagDelete.Click
        'タグの削除
        Dim i As Integer
        If MsgBox(kousei_tag_title(TagsIndex) & "を削除しますか？", _
                MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, _
                "タグの削除") = MsgBoxResult.Yes Then
            If kousei_tag_programid(TagsIndex, 0) <> Nothing Then                           'アイコン１のid取得、何か一つでも入っていれば、貼り付けがある
                If MsgBox("アイコンが登録されていますが削除してよろしいですか？", _
                          MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, _
                          "タグの削除") <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            End If
            For i = TagsIndex To (8)                                                    '選択されているタグの位置～最後のタグまでデータの前進
                TagNaiyouIdou(i, (i + 1))
            Next
            TagNaiyouDelete(kousei_maxtagsu)                                                          '最後のタグを削除
            Yukou_TagSu = Yukou_TagSu - 1
            ' Selection returns to the first tag because the old index may now lie past the last
            ' tag.
            TagsIndex = (0)                                                             '選択されているタグを1番目にして表示更新
            GamenHyoji(TagsIndex)
            IconKakudaiSW = (False)
            savIconindex = (99)
        End If
    End Sub

    ''' <summary>
    ''' The base settings can change both tag and icon sizes, so both are re-read before the redraw.
    ''' </summary>
    Private Sub MenuItemBaseSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemBaseSetting.Click
        '基本設定
        Dim fu_base_settings As New Form_Base_Settings

        fu_base_settings.ShowDialog(Me)
        If fu_base_settings.DialogResult = DialogResult.OK Then
            Tag_size_set()
            Icons_size_set()                                                                        '表示再設定-アイコン
            GamenHyoji(TagsIndex)
        End If
        fu_base_settings.Dispose()
    End Sub

    Private Sub MenuItemEnd2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemEnd2.Click
        Launcher.EndSyori(Me)        'アプリケーションの終了
    End Sub

    ''' <summary>
    ''' Program settings dialog; on OK only a redraw is needed here.
    ''' </summary>
    Private Sub MenuItemPGsetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemPGsetting.Click
        'アイコンプログラムの設定
        Dim fu_pg_settings As New Form_PG_Settings

        fu_pg_settings.ShowDialog(Me)
        If fu_pg_settings.DialogResult = DialogResult.OK Then
            GamenHyoji(TagsIndex)
        End If
        fu_pg_settings.Dispose()
    End Sub

    ''' <summary>
    ''' Deletes the selected icon. Any enlarged icon is first drawn back at normal size, then the
    ''' selected icon is drawn faded while the question is on screen, so it is clear which icon is
    ''' meant.
    ''' </summary>
    Private Sub MenuItemIconDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemIconDelete.Click
        '　アイコンの削除
        Dim i As Integer
        Dim msg_temp As String

        If kousei_tag_programname(TagsIndex, IconsIndex) = Nothing Then             '表示するメッセージ取得
            msg_temp = "このアイコンを削除しますか？"
        Else
            msg_temp = kousei_tag_programname(TagsIndex, IconsIndex) & "を削除しますか？"
        End If

        Icon_Senobi_modosi(savIconindex)                                            '選択アイコン元に戻す
        IconUsuku = (True)                                                          '選択されている物のみ薄く表示
        IconDisplay(IconsIndex)
        If MsgBox(msg_temp, _
            MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, _
                                                "アイコンの削除") = MsgBoxResult.Yes Then
            IconUsuku = (False)
            IconDisplay(IconsIndex)
            ' Later icons in the selected tag move one slot forward, and the last slot is then
            ' cleared so the used slots stay packed from 0; GamenHyoji recounts them.
            For i = IconsIndex To (8)                                                   '選択されているアイコンの位置～最後のアイコンまでデータの前進
                IconNaiyouIdou(i, (i + 1))
            Next
            IconNaiyouDelete(kousei_maxiconsu)                                                       '最後のアイコンを削除
            GamenHyoji(TagsIndex)
            ' If the enlarged index now equals the new count, it points past the last icon, so the
            ' enlargement state is reset.
            If savIconindex = Yukou_IconSu Then
                IconKakudaiSW = (False)
                savIconindex = 99
            End If
        Else
            IconUsuku = (False)                                                         '選択アイコンの薄塗りを止める
            IconDisplay(IconsIndex)
        End If


    End Sub

#End Region

#Region "ToolTip"
    ''' <summary>
    ''' Handles the icon tooltip and hover enlargement, testing the cursor in screen coordinates
    ''' with both edges inclusive. Over an icon, it shows the icon's name; unless an icon drag is
    ''' active, it also restores any other enlarged icon and enlarges this one once. Over no icon,
    ''' it clears the tooltip and restores the enlarged icon.
    ''' </summary>
    Private Sub ToolTipSet()
        Dim i As Integer
        If IconHyojiRyouikiSW Or Not kousei_kidou_mode = "normal" Then
            For i = (0) To Yukou_IconSu - 1
                If Me.Left + Icons(i).X <= Cursor.Position.X And _
                    Cursor.Position.X <= Me.Left + Icons(i).X + Icons(i).Width And _
                    Me.Top + Icons(i).Y <= Cursor.Position.Y And _
                    Cursor.Position.Y <= Me.Top + Icons(i).Y + Icons(i).Height Then

                    ToolTip1.SetToolTip(Me, kousei_tag_programname(TagsIndex, i))
                    If IconMoveSw = True Then Exit Sub
                    If Not savIconindex = 99 Then
                        ' Moving onto another icon first restores the previously enlarged one, so the
                        ' new one is enlarged below.
                        If Not i = savIconindex Then Icon_Senobi_modosi(savIconindex) : IconKakudaiSW = (False)
                    End If
                    ' IconKakudaiSW keeps the same icon from being redrawn on every mouse move
                    ' while the cursor stays on it.
                    If IconKakudaiSW = False Then Icon_Senobi(i)                        'アイコン拡大
                    savIconindex = i                                                    '拡大しているアイコンのi値を退避
                    IconKakudaiSW = (True)
                    Exit Sub
                End If
            Next
            ToolTip1.SetToolTip(Me, Nothing)
            If IconKakudaiSW = True Then
                IconKakudaiSW = (False)
                Icon_Senobi_modosi(savIconindex)                                        '拡大しているアイコンを元に戻す
            End If

        End If
    End Sub

#End Region


End Class
