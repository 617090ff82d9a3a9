Imports Launcher.module_kousei
''' <summary>
''' Dialog for editing the tag and icon sizes held in the module_kousei fields. Load copies those
''' fields into the text boxes. OK validates the boxes and writes them back, and Cancel leaves the
''' fields unchanged.
''' </summary>
Public Class Form_Base_Settings

    Private Sub Form_UserSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '数字のみ入力できるようにする
        '横表示タグの幅
        AddHandler Txt_yokotag_width.KeyPress, AddressOf Txt_KeyPress
        AddHandler Txt_yokotag_height.KeyPress, AddressOf Txt_KeyPress
        AddHandler Txt_tatetag_width.KeyPress, AddressOf Txt_KeyPress
        AddHandler Txt_tatetag_height.KeyPress, AddressOf Txt_KeyPress
        AddHandler Txt_icon_width.KeyPress, AddressOf Txt_KeyPress
        AddHandler Txt_icon_sukimaWidth.KeyPress, AddressOf Txt_KeyPress
        AddHandler Txt_icon_sukimaHeight.KeyPress, AddressOf Txt_KeyPress

        '右クリックメニューを使用禁止
        Txt_yokotag_width.ContextMenu = New ContextMenu
        Txt_yokotag_height.ContextMenu = New ContextMenu
        Txt_tatetag_width.ContextMenu = New ContextMenu
        Txt_tatetag_height.ContextMenu = New ContextMenu
        Txt_icon_width.ContextMenu = New ContextMenu
        Txt_icon_sukimaWidth.ContextMenu = New ContextMenu
        Txt_icon_sukimaHeight.ContextMenu = New ContextMenu

        '前回の値を表示する
        Txt_yokotag_width.Text = kousei_yokotag_width
        Txt_yokotag_height.Text = kousei_yokotag_height
        Txt_tatetag_width.Text = kousei_tatetag_width
        Txt_tatetag_height.Text = kousei_tatetag_height
        Txt_icon_width.Text = kousei_icon_width
        Txt_icon_sukimaWidth.Text = kousei_icon_sukimaWidth
        Txt_icon_sukimaHeight.Text = kousei_icon_sukimaHeight

    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        'OK

        If NaiyoCheck() = True Then
            ' The shared settings are written only after validation passes. Cancel and the close
            ' box leave them untouched.
            Call Tekiyou()
            ' DialogResult is set before Close so the caller of ShowDialog sees OK.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Close is called without setting DialogResult, so a modal caller gets Cancel from ShowDialog
    ''' and Tekiyou never runs.
    ''' </summary>
    Private Sub BtnCAN_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCAN.Click
        'Cancel
        Call Me.Close()

    End Sub

    Private Function NaiyoCheck() As Boolean
        ' Only the first failing check is reported and focused. The result stays False unless
        ' every check passes.
        NaiyoCheck = False

        ' In VB, comparing a String to Nothing is also true for "", so every blank box is caught
        ' here before any CDbl below parses the same box.
        If Txt_yokotag_width.Text = Nothing Then
            MsgBox("幅を入力してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_yokotag_width.Focus()
        ElseIf Txt_yokotag_height.Text = Nothing Then
            MsgBox("高さを入力してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_yokotag_height.Focus()
        ElseIf Txt_tatetag_width.Text = Nothing Then
            MsgBox("幅を入力してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_tatetag_width.Focus()
        ElseIf Txt_tatetag_height.Text = Nothing Then
            MsgBox("高さを入力してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_tatetag_height.Focus()
        ElseIf Txt_icon_width.Text = Nothing Then
            MsgBox("幅・高さを入力してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_icon_width.Focus()
        ElseIf Txt_icon_sukimaWidth.Text = Nothing Then
            MsgBox("アイコン間の幅を入力してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_icon_sukimaWidth.Focus()
        ElseIf Txt_icon_sukimaHeight.Text = Nothing Then
            MsgBox("外枠迄の幅を入力してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_icon_sukimaHeight.Focus()

            '小さすぎる値
        ElseIf CDbl(Txt_yokotag_width.Text) < 10 Then
            MsgBox("幅は１０ピクセル以上で設定してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_yokotag_width.Focus()
        ElseIf CDbl(Txt_yokotag_height.Text) < 10 Then
            MsgBox("高さは１０ピクセル以上で設定してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_yokotag_height.Focus()
        ElseIf CDbl(Txt_tatetag_width.Text) < 10 Then
            MsgBox("幅は１０ピクセル以上で設定してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_tatetag_width.Focus()
        ElseIf CDbl(Txt_tatetag_height.Text) < 10 Then
            MsgBox("高さは１０ピクセル以上で設定してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_tatetag_height.Focus()
        ElseIf CDbl(Txt_icon_width.Text) < 10 Then
            MsgBox("幅・高さは１０ピクセル以上で設定してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_icon_width.Focus()

            '大きすぎる値
        ElseIf CDbl(Txt_yokotag_width.Text) > 500 Then
            MsgBox("幅は５００ピクセル以内で設定してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_yokotag_width.Focus()
        ElseIf CDbl(Txt_yokotag_height.Text) > 500 Then
            MsgBox("高さは５００ピクセル以内で設定してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_yokotag_height.Focus()
        ElseIf CDbl(Txt_tatetag_width.Text) > 500 Then
            MsgBox("幅は５００ピクセル以内で設定してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_tatetag_width.Focus()
        ElseIf CDbl(Txt_tatetag_height.Text) > 500 Then
            MsgBox("高さは５００ピクセル以内で設定してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_tatetag_height.Focus()
        ElseIf CDbl(Txt_icon_width.Text) > 200 Then
            MsgBox("幅・高さは２００ピクセル以内で設定してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_icon_width.Focus()

            '間が大きすぎる
        ElseIf CDbl(Txt_icon_sukimaWidth.Text) > 100 Then
            MsgBox("アイコン間の幅は１００ピクセル以内で設定してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_icon_sukimaWidth.Focus()
        ElseIf CDbl(Txt_icon_sukimaHeight.Text) > 100 Then
            MsgBox("外枠迄の幅は１００ピクセル以内で設定してください。", Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
            Txt_icon_sukimaHeight.Focus()
        Else
            NaiyoCheck = True
        End If
    End Function

    ''' <summary>
    ''' Tekiyou does no checking of its own. It relies on NaiyoCheck having passed first. Each box's
    ''' text is assigned straight to its module field, so the new sizes apply wherever those fields
    ''' are read next.
    ''' </summary>
    Private Sub Tekiyou()
        '設定を反映する
        kousei_yokotag_width = Txt_yokotag_width.Text
        kousei_yokotag_height = Txt_yokotag_height.Text
        kousei_tatetag_width = Txt_tatetag_width.Text
        kousei_tatetag_height = Txt_tatetag_height.Text
        kousei_icon_width = Txt_icon_width.Text
        ' The icon has a single size field, so its height always takes the same value as its
        ' width.
        kousei_icon_height = Txt_icon_width.Text
        kousei_icon_sukimaWidth = Txt_icon_sukimaWidth.Text
        kousei_icon_sukimaHeight = Txt_icon_sukimaHeight.Text
    End Sub

    ''' <summary>
    ''' Only the keys 0 to 9 and Backspace get through. Setting Handled on any other key stops the
    ''' box from inserting it, so a minus sign or decimal point can't be typed and the values stay
    ''' whole, non-negative numbers.
    ''' </summary>
    Private Sub Txt_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        '数字のみ入力を許可する
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> vbBack Then
            e.Handled = True
        End If
    End Sub
End Class
