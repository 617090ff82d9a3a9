''' <summary>
''' Dialog that edits the shared kousei_hyouji_ichi, kousei_yori_houkou and kousei_hyouji_houhou
''' values; the controls only reach those variables through Tekiyou.
''' </summary>
Public Class Form_UserSetting
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Tekiyou()
        ' Only this button sets DialogResult to OK, so a caller can tell an OK close from an Apply
        ' or Cancel close.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub BtnCAN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCAN.Click
        ' Closes without calling Tekiyou, so the shared values stay as they were.
        Me.Close()
    End Sub
    Private Sub BtnAPP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAPP.Click
        ' Writes the values like OK but leaves DialogResult unset.
        Tekiyou()
        Me.Close()
    End Sub
    Private Sub Form_UserSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' A stored value outside T, B, L and R leaves every position button unchecked.
        Select Case kousei_hyouji_ichi
            Case "T"
                RadioButtonTop.Checked = True
            Case "B"
                RadioButtonBottom.Checked = True
            Case "L"
                RadioButtonLeft.Checked = True
            Case "R"
                RadioButtonRight.Checked = True
        End Select
        ' The handlers are attached only after the initial Checked assignment, so loading does not
        ' relabel the combo through them; Set_YoriHoukou is called directly instead.
        AddHandler RadioButtonTop.CheckedChanged, AddressOf Me.hyouji_ichi_Click
        AddHandler RadioButtonBottom.CheckedChanged, AddressOf Me.hyouji_ichi_Click
        AddHandler RadioButtonLeft.CheckedChanged, AddressOf Me.hyouji_ichi_Click
        AddHandler RadioButtonRight.CheckedChanged, AddressOf Me.hyouji_ichi_Click

        Select Case kousei_yori_houkou
            Case "left"
                ComboBoxYoriHoukou.SelectedIndex = 0
            Case "center"
                ComboBoxYoriHoukou.SelectedIndex = 1
            Case "right"
                ComboBoxYoriHoukou.SelectedIndex = 2
        End Select
        Set_YoriHoukou()

        Select Case kousei_hyouji_houhou
            Case "normal"
                RadioButtonNormal.Checked = True
            Case "temae"
                RadioButtonTemae.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' The relabelling keeps indexes 0 to 2 tied to left, center and right, so with L or R
    ''' placement the stored "left" shows as top. It needs at least three combo items.
    ''' </summary>
    Private Sub Set_YoriHoukou()
        If RadioButtonTop.Checked = True Or RadioButtonBottom.Checked = True Then
            ComboBoxYoriHoukou.Items(0) = "左寄り"
            ComboBoxYoriHoukou.Items(1) = "中央"
            ComboBoxYoriHoukou.Items(2) = "右寄り"
        Else
            ComboBoxYoriHoukou.Items(0) = "上寄り"
            ComboBoxYoriHoukou.Items(1) = "中央"
            ComboBoxYoriHoukou.Items(2) = "下寄り"
        End If
    End Sub
    ''' <summary>
    ''' Each block only assigns when a choice exists. With SelectedIndex -1, kousei_yori_houkou
    ''' keeps its old value.
    ''' </summary>
    Private Sub Tekiyou()
        If RadioButtonTop.Checked Then
            kousei_hyouji_ichi = "T"
        ElseIf RadioButtonBottom.Checked Then
            kousei_hyouji_ichi = "B"
        ElseIf RadioButtonLeft.Checked Then
            kousei_hyouji_ichi = "L"
        ElseIf RadioButtonRight.Checked Then
            kousei_hyouji_ichi = "R"
        End If

        If ComboBoxYoriHoukou.SelectedIndex = 0 Then
            kousei_yori_houkou = "left"
        ElseIf ComboBoxYoriHoukou.SelectedIndex = 1 Then
            kousei_yori_houkou = "center"
        ElseIf ComboBoxYoriHoukou.SelectedIndex = 2 Then
            kousei_yori_houkou = "right"
        End If

        If RadioButtonNormal.Checked Then
            kousei_hyouji_houhou = "normal"
        ElseIf RadioButtonTemae.Checked Then
            kousei_hyouji_houhou = "temae"
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the button being unchecked and for the one being checked.
    ''' Set_YoriHoukou reads only the current state, so both calls produce the same labels.
    ''' </summary>
    Private Sub hyouji_ichi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Set_YoriHoukou()

    End Sub
End Class
