<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Base_Settings
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Txt_yokotag_width As System.Windows.Forms.TextBox
    Friend WithEvents Txt_yokotag_height As System.Windows.Forms.TextBox
    Friend WithEvents Txt_tatetag_width As System.Windows.Forms.TextBox
    Friend WithEvents Txt_tatetag_height As System.Windows.Forms.TextBox
    Friend WithEvents Txt_icon_width As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Txt_icon_sukimaWidth As System.Windows.Forms.TextBox
    Friend WithEvents Txt_icon_sukimaHeight As System.Windows.Forms.TextBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCAN As System.Windows.Forms.Button
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Txt_yokotag_height = New System.Windows.Forms.TextBox
        Me.Txt_yokotag_width = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.BtnCAN = New System.Windows.Forms.Button
        Me.BtnOK = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Txt_tatetag_height = New System.Windows.Forms.TextBox
        Me.Txt_tatetag_width = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Txt_icon_sukimaHeight = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Txt_icon_sukimaWidth = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Txt_icon_width = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Txt_yokotag_height)
        Me.GroupBox1.Controls.Add(Me.Txt_yokotag_width)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(264, 80)
        Me.GroupBox1.TabIndex = 43
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "横表示タグの大きさ"
        '
        'Txt_yokotag_height
        '
        Me.Txt_yokotag_height.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Txt_yokotag_height.Location = New System.Drawing.Point(112, 48)
        Me.Txt_yokotag_height.MaxLength = 3
        Me.Txt_yokotag_height.Name = "Txt_yokotag_height"
        Me.Txt_yokotag_height.Size = New System.Drawing.Size(40, 19)
        Me.Txt_yokotag_height.TabIndex = 27
        Me.Txt_yokotag_height.Text = "32"
        '
        'Txt_yokotag_width
        '
        Me.Txt_yokotag_width.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Txt_yokotag_width.Location = New System.Drawing.Point(112, 24)
        Me.Txt_yokotag_width.MaxLength = 3
        Me.Txt_yokotag_width.Name = "Txt_yokotag_width"
        Me.Txt_yokotag_width.Size = New System.Drawing.Size(40, 19)
        Me.Txt_yokotag_width.TabIndex = 24
        Me.Txt_yokotag_width.Text = "100"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(160, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "ピクセル"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(24, 48)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(32, 16)
        Me.Label18.TabIndex = 26
        Me.Label18.Text = "高さ"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(160, 24)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(48, 16)
        Me.Label19.TabIndex = 25
        Me.Label19.Text = "ピクセル"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(24, 24)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(32, 16)
        Me.Label20.TabIndex = 23
        Me.Label20.Text = "幅"
        '
        'BtnCAN
        '
        Me.BtnCAN.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCAN.Location = New System.Drawing.Point(208, 304)
        Me.BtnCAN.Name = "BtnCAN"
        Me.BtnCAN.Size = New System.Drawing.Size(72, 24)
        Me.BtnCAN.TabIndex = 42
        Me.BtnCAN.Text = "キャンセル"
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(120, 304)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(80, 24)
        Me.BtnOK.TabIndex = 41
        Me.BtnOK.Text = "OK"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Txt_tatetag_height)
        Me.GroupBox2.Controls.Add(Me.Txt_tatetag_width)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 96)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(264, 80)
        Me.GroupBox2.TabIndex = 44
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "縦表示タグの大きさ"
        '
        'Txt_tatetag_height
        '
        Me.Txt_tatetag_height.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Txt_tatetag_height.Location = New System.Drawing.Point(112, 48)
        Me.Txt_tatetag_height.MaxLength = 3
        Me.Txt_tatetag_height.Name = "Txt_tatetag_height"
        Me.Txt_tatetag_height.Size = New System.Drawing.Size(40, 19)
        Me.Txt_tatetag_height.TabIndex = 27
        Me.Txt_tatetag_height.Text = "70"
        '
        'Txt_tatetag_width
        '
        Me.Txt_tatetag_width.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Txt_tatetag_width.Location = New System.Drawing.Point(112, 24)
        Me.Txt_tatetag_width.MaxLength = 3
        Me.Txt_tatetag_width.Name = "Txt_tatetag_width"
        Me.Txt_tatetag_width.Size = New System.Drawing.Size(40, 19)
        Me.Txt_tatetag_width.TabIndex = 24
        Me.Txt_tatetag_width.Text = "32"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(160, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "ピクセル"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 16)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "高さ"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(160, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "ピクセル"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(24, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 16)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "幅"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Txt_icon_sukimaHeight)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Txt_icon_sukimaWidth)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Txt_icon_width)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 184)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(264, 104)
        Me.GroupBox3.TabIndex = 45
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "アイコンの大きさや幅"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(160, 72)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 16)
        Me.Label10.TabIndex = 49
        Me.Label10.Text = "ピクセル"
        '
        'Txt_icon_sukimaHeight
        '
        Me.Txt_icon_sukimaHeight.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Txt_icon_sukimaHeight.Location = New System.Drawing.Point(112, 72)
        Me.Txt_icon_sukimaHeight.MaxLength = 3
        Me.Txt_icon_sukimaHeight.Name = "Txt_icon_sukimaHeight"
        Me.Txt_icon_sukimaHeight.Size = New System.Drawing.Size(40, 19)
        Me.Txt_icon_sukimaHeight.TabIndex = 48
        Me.Txt_icon_sukimaHeight.Text = "5"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(16, 72)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 16)
        Me.Label11.TabIndex = 47
        Me.Label11.Text = "外枠迄の幅"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(160, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.TabIndex = 46
        Me.Label6.Text = "ピクセル"
        '
        'Txt_icon_sukimaWidth
        '
        Me.Txt_icon_sukimaWidth.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Txt_icon_sukimaWidth.Location = New System.Drawing.Point(112, 48)
        Me.Txt_icon_sukimaWidth.MaxLength = 3
        Me.Txt_icon_sukimaWidth.Name = "Txt_icon_sukimaWidth"
        Me.Txt_icon_sukimaWidth.Size = New System.Drawing.Size(40, 19)
        Me.Txt_icon_sukimaWidth.TabIndex = 45
        Me.Txt_icon_sukimaWidth.Text = "20"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 16)
        Me.Label7.TabIndex = 44
        Me.Label7.Text = "アイコン間の幅"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(160, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 16)
        Me.Label8.TabIndex = 43
        Me.Label8.Text = "ピクセル"
        '
        'Txt_icon_width
        '
        Me.Txt_icon_width.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Txt_icon_width.Location = New System.Drawing.Point(112, 24)
        Me.Txt_icon_width.MaxLength = 3
        Me.Txt_icon_width.Name = "Txt_icon_width"
        Me.Txt_icon_width.Size = New System.Drawing.Size(40, 19)
        Me.Txt_icon_width.TabIndex = 42
        Me.Txt_icon_width.Text = "32"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 16)
        Me.Label9.TabIndex = 41
        Me.Label9.Text = "幅・高さ"
        '
        'Form_Base_Settings
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.CancelButton = Me.BtnCAN
        Me.ClientSize = New System.Drawing.Size(298, 344)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BtnCAN)
        Me.Controls.Add(Me.BtnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Base_Settings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "基本設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
