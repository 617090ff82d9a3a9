<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_UserSetting
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtnAPP = New System.Windows.Forms.Button
        Me.BtnCAN = New System.Windows.Forms.Button
        Me.BtnOK = New System.Windows.Forms.Button
        Me.GroupBoxHyoujiIchi = New System.Windows.Forms.GroupBox
        Me.RadioButtonRight = New System.Windows.Forms.RadioButton
        Me.RadioButtonLeft = New System.Windows.Forms.RadioButton
        Me.RadioButtonBottom = New System.Windows.Forms.RadioButton
        Me.RadioButtonTop = New System.Windows.Forms.RadioButton
        Me.GroupBoxHyoujiHouhou = New System.Windows.Forms.GroupBox
        Me.RadioButtonNormal = New System.Windows.Forms.RadioButton
        Me.RadioButtonTemae = New System.Windows.Forms.RadioButton
        Me.GroupBoxYoriHoukou = New System.Windows.Forms.GroupBox
        Me.ComboBoxYoriHoukou = New System.Windows.Forms.ComboBox
        Me.GroupBoxHyoujiIchi.SuspendLayout()
        Me.GroupBoxHyoujiHouhou.SuspendLayout()
        Me.GroupBoxYoriHoukou.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnAPP
        '
        Me.BtnAPP.Location = New System.Drawing.Point(248, 184)
        Me.BtnAPP.Name = "BtnAPP"
        Me.BtnAPP.Size = New System.Drawing.Size(96, 24)
        Me.BtnAPP.TabIndex = 5
        Me.BtnAPP.Text = "適用(&A)"
        Me.BtnAPP.Visible = False
        '
        'BtnCAN
        '
        Me.BtnCAN.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCAN.Location = New System.Drawing.Point(248, 216)
        Me.BtnCAN.Name = "BtnCAN"
        Me.BtnCAN.Size = New System.Drawing.Size(96, 24)
        Me.BtnCAN.TabIndex = 4
        Me.BtnCAN.Text = "キャンセル"
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(144, 216)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(96, 24)
        Me.BtnOK.TabIndex = 3
        Me.BtnOK.Text = "OK"
        '
        'GroupBoxHyoujiIchi
        '
        Me.GroupBoxHyoujiIchi.Controls.Add(Me.RadioButtonRight)
        Me.GroupBoxHyoujiIchi.Controls.Add(Me.RadioButtonLeft)
        Me.GroupBoxHyoujiIchi.Controls.Add(Me.RadioButtonBottom)
        Me.GroupBoxHyoujiIchi.Controls.Add(Me.RadioButtonTop)
        Me.GroupBoxHyoujiIchi.Location = New System.Drawing.Point(16, 16)
        Me.GroupBoxHyoujiIchi.Name = "GroupBoxHyoujiIchi"
        Me.GroupBoxHyoujiIchi.Size = New System.Drawing.Size(152, 96)
        Me.GroupBoxHyoujiIchi.TabIndex = 0
        Me.GroupBoxHyoujiIchi.TabStop = False
        Me.GroupBoxHyoujiIchi.Text = "表示位置"
        '
        'RadioButtonRight
        '
        Me.RadioButtonRight.Location = New System.Drawing.Point(112, 40)
        Me.RadioButtonRight.Name = "RadioButtonRight"
        Me.RadioButtonRight.Size = New System.Drawing.Size(32, 24)
        Me.RadioButtonRight.TabIndex = 1
        Me.RadioButtonRight.Text = "右"
        '
        'RadioButtonLeft
        '
        Me.RadioButtonLeft.Location = New System.Drawing.Point(8, 40)
        Me.RadioButtonLeft.Name = "RadioButtonLeft"
        Me.RadioButtonLeft.Size = New System.Drawing.Size(40, 24)
        Me.RadioButtonLeft.TabIndex = 3
        Me.RadioButtonLeft.Text = "左"
        '
        'RadioButtonBottom
        '
        Me.RadioButtonBottom.Location = New System.Drawing.Point(64, 64)
        Me.RadioButtonBottom.Name = "RadioButtonBottom"
        Me.RadioButtonBottom.Size = New System.Drawing.Size(40, 24)
        Me.RadioButtonBottom.TabIndex = 2
        Me.RadioButtonBottom.Text = "下"
        '
        'RadioButtonTop
        '
        Me.RadioButtonTop.Checked = True
        Me.RadioButtonTop.Location = New System.Drawing.Point(64, 16)
        Me.RadioButtonTop.Name = "RadioButtonTop"
        Me.RadioButtonTop.Size = New System.Drawing.Size(40, 24)
        Me.RadioButtonTop.TabIndex = 0
        Me.RadioButtonTop.TabStop = True
        Me.RadioButtonTop.Text = "上"
        '
        'GroupBoxHyoujiHouhou
        '
        Me.GroupBoxHyoujiHouhou.Controls.Add(Me.RadioButtonNormal)
        Me.GroupBoxHyoujiHouhou.Controls.Add(Me.RadioButtonTemae)
        Me.GroupBoxHyoujiHouhou.Location = New System.Drawing.Point(16, 120)
        Me.GroupBoxHyoujiHouhou.Name = "GroupBoxHyoujiHouhou"
        Me.GroupBoxHyoujiHouhou.Size = New System.Drawing.Size(152, 80)
        Me.GroupBoxHyoujiHouhou.TabIndex = 2
        Me.GroupBoxHyoujiHouhou.TabStop = False
        Me.GroupBoxHyoujiHouhou.Text = "表示方法"
        '
        'RadioButtonNormal
        '
        Me.RadioButtonNormal.Checked = True
        Me.RadioButtonNormal.Location = New System.Drawing.Point(16, 16)
        Me.RadioButtonNormal.Name = "RadioButtonNormal"
        Me.RadioButtonNormal.TabIndex = 0
        Me.RadioButtonNormal.TabStop = True
        Me.RadioButtonNormal.Text = "通常の表示"
        '
        'RadioButtonTemae
        '
        Me.RadioButtonTemae.Location = New System.Drawing.Point(16, 48)
        Me.RadioButtonTemae.Name = "RadioButtonTemae"
        Me.RadioButtonTemae.TabIndex = 1
        Me.RadioButtonTemae.Text = "常に手前に表示"
        '
        'GroupBoxYoriHoukou
        '
        Me.GroupBoxYoriHoukou.Controls.Add(Me.ComboBoxYoriHoukou)
        Me.GroupBoxYoriHoukou.Location = New System.Drawing.Point(176, 16)
        Me.GroupBoxYoriHoukou.Name = "GroupBoxYoriHoukou"
        Me.GroupBoxYoriHoukou.Size = New System.Drawing.Size(168, 96)
        Me.GroupBoxYoriHoukou.TabIndex = 1
        Me.GroupBoxYoriHoukou.TabStop = False
        Me.GroupBoxYoriHoukou.Text = "寄り方向"
        '
        'ComboBoxYoriHoukou
        '
        Me.ComboBoxYoriHoukou.DisplayMember = "1"
        Me.ComboBoxYoriHoukou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxYoriHoukou.Items.AddRange(New Object() {"左寄り", "中央", "右より"})
        Me.ComboBoxYoriHoukou.Location = New System.Drawing.Point(24, 40)
        Me.ComboBoxYoriHoukou.Name = "ComboBoxYoriHoukou"
        Me.ComboBoxYoriHoukou.Size = New System.Drawing.Size(80, 20)
        Me.ComboBoxYoriHoukou.TabIndex = 11
        '
        'Form_UserSetting
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.CancelButton = Me.BtnCAN
        Me.ClientSize = New System.Drawing.Size(362, 256)
        Me.Controls.Add(Me.GroupBoxYoriHoukou)
        Me.Controls.Add(Me.GroupBoxHyoujiHouhou)
        Me.Controls.Add(Me.GroupBoxHyoujiIchi)
        Me.Controls.Add(Me.BtnAPP)
        Me.Controls.Add(Me.BtnCAN)
        Me.Controls.Add(Me.BtnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_UserSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ユーザー設定"
        Me.GroupBoxHyoujiIchi.ResumeLayout(False)
        Me.GroupBoxHyoujiHouhou.ResumeLayout(False)
        Me.GroupBoxYoriHoukou.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BtnAPP As System.Windows.Forms.Button
    Friend WithEvents BtnCAN As System.Windows.Forms.Button
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents GroupBoxHyoujiIchi As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonRight As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonLeft As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonBottom As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonTop As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBoxHyoujiHouhou As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonNormal As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonTemae As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBoxYoriHoukou As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBoxYoriHoukou As System.Windows.Forms.ComboBox
End Class
