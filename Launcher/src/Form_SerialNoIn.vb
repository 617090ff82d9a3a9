' Collects a user's name, company, product number and serial number, and validates them before
' recording registration. The Load handler pre-fills the name and snapshots the product number. OK
' runs NaiyoCheck, which stops at the first bad field with a message and moves focus there. Only
' when every check passes does it call RegWrite and close the form.
Option Explicit On 

Public Class Form_SerialNoIn
    Dim AppName As String = "アイスワン"

    ''' <summary>
    ''' Holds the product number the box contained at load, so NaiyoCheck can reject any later edit.
    ''' </summary>
    Dim SavSeihinNo As String   '---<<2016/01/17 製品登録番号>>--------------
    Private Sub Form_SerialNoIn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Replacing each box's default edit menu with an empty one leaves no right-click Paste.
        TextName.ContextMenu = New ContextMenu()
        TextCo.ContextMenu = New ContextMenu()
        TextSeihinNo.ContextMenu = New ContextMenu()
        TextSerialNo.ContextMenu = New ContextMenu()

        TextName.Text = Environment.UserName        '---<<お名前>>-----------------

        ' Must run after the box is filled, or the comparison in NaiyoCheck uses the wrong value.
        SavSeihinNo = TextSeihinNo.Text             '---<<2016/01/17 製品登録番号>>--------------

    End Sub
    '---<< OKボタンクリック>>-------------------------------------
    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        If (NaiyoCheck() = True) Then
            ' A False result from RegWrite only shows an error; the form still closes below.
            If (Not RegWrite("Software\SHARP\ais1", "ais1SNo", 1)) Then
                MsgBox("製品が正しくインストールされていません", MsgBoxStyle.Critical, AppName)
            End If

            Me.Close()
        End If
    End Sub

    '--------------------------------------------------------------------------------
    '   機能  :起動条件チェック
    '   返り値 True=OK, False=NG
    '--------------------------------------------------------------------------------
    Private Function NaiyoCheck() As Boolean
        Dim s2 As String

        ' Every early Exit Function returns this False.
        NaiyoCheck = False
        ' In VB an empty string equals Nothing, so a blank box fails this check.
        If TextName.Text = Nothing Then
            MsgBox("お名前が記載されていません", , AppName)
            TextName.Focus()
            Exit Function
        End If
        If TextCo.Text = Nothing Then
            MsgBox("会社名が記載されていません", , AppName)
            TextCo.Focus()
            Exit Function
        End If

        If (TextSeihinNo.Text = Nothing) Then
            MsgBox("ユーザー登録番号が記載されていません", , AppName)
            TextSeihinNo.Focus()
            Exit Function
        End If

        If (TextSerialNo.Text = Nothing) Then
            MsgBox("ユーザー登録番号が記載されていません", , AppName)
            TextSerialNo.Focus()
            Exit Function
        End If

        If (TextSeihinNo.Text <> SavSeihinNo) Then                  '--------<<2016/01/17 製品登録番号>-----------------------
            MsgBox("ユーザー登録番号が違います", , AppName)
            TextSeihinNo.Focus()
            Exit Function
        End If

        If (Len(TextSerialNo.Text) <> 8) Then
            MsgBox("ユーザー登録番号が違います", , AppName)
            TextSerialNo.Focus()
            Exit Function
        End If

        ' Needs digit, "0", "0", then four digits; "30012344" passes, "31012344" fails at position
        ' 1.
        If (TextSerialNo.Text.Substring(0, 1) < "0" Or TextSerialNo.Text.Substring(0, 1) > "9") Or _
           (TextSerialNo.Text.Substring(1, 1) <> "0") Or _
           (TextSerialNo.Text.Substring(2, 1) <> "0") Or _
           (TextSerialNo.Text.Substring(3, 1) < "0" Or TextSerialNo.Text.Substring(3, 1) > "9") Or _
           (TextSerialNo.Text.Substring(4, 1) < "0" Or TextSerialNo.Text.Substring(4, 1) > "9") Or _
           (TextSerialNo.Text.Substring(5, 1) < "0" Or TextSerialNo.Text.Substring(5, 1) > "9") Or _
           (TextSerialNo.Text.Substring(6, 1) < "0" Or TextSerialNo.Text.Substring(6, 1) > "9") Then
            MsgBox("ユーザー登録番号が違います", , AppName)
            TextSerialNo.Focus()
            Exit Function
        End If

        s2 = TextSerialNo.Text.Substring(7, 1)
        ' The eighth character must be 1 through 4, so "30012345" is rejected.
        Select Case (s2)
            Case "1", "2", "3", "4"
            Case Else
                MsgBox("ユーザー登録番号が違います", , AppName)
                TextSerialNo.Focus()
                Exit Function
        End Select

        NaiyoCheck = True

    End Function

    '---<<キャンセルボタンクリック>>--------------------------------
    Private Sub BtnCan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCan.Click
        ' Cancel closes without validating or writing anything.
        Me.Close()
    End Sub
End Class
