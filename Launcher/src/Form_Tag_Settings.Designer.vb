<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Tag_Settings
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCAN As System.Windows.Forms.Button
    Friend WithEvents TxtTitle As System.Windows.Forms.TextBox
    Friend WithEvents BtnFontChange As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ComboImage1 As ImageComboBoxControl.ComboImage
    Friend WithEvents Picturebox1 As System.Windows.Forms.PictureBox

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form_Tag_Settings))
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtTitle = New System.Windows.Forms.TextBox
        Me.BtnOK = New System.Windows.Forms.Button
        Me.BtnCAN = New System.Windows.Forms.Button
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Picturebox1 = New System.Windows.Forms.PictureBox
        Me.ComboImage1 = New ImageComboBoxControl.ComboImage
        Me.BtnFontChange = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "タイトル"
        '
        'TxtTitle
        '
        Me.TxtTitle.Location = New System.Drawing.Point(56, 16)
        Me.TxtTitle.MaxLength = 50
        Me.TxtTitle.Name = "TxtTitle"
        Me.TxtTitle.Size = New System.Drawing.Size(208, 19)
        Me.TxtTitle.TabIndex = 0
        Me.TxtTitle.Text = "SITEMAKER"
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(176, 232)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(80, 24)
        Me.BtnOK.TabIndex = 4
        Me.BtnOK.Text = "OK"
        '
        'BtnCAN
        '
        Me.BtnCAN.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCAN.Location = New System.Drawing.Point(264, 232)
        Me.BtnCAN.Name = "BtnCAN"
        Me.BtnCAN.Size = New System.Drawing.Size(72, 24)
        Me.BtnCAN.TabIndex = 5
        Me.BtnCAN.Text = "キャンセル"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Picturebox1)
        Me.GroupBox1.Controls.Add(Me.ComboImage1)
        Me.GroupBox1.Controls.Add(Me.BtnFontChange)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 48)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(328, 176)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "表示タグ"
        '
        'Picturebox1
        '
        Me.Picturebox1.Location = New System.Drawing.Point(16, 24)
        Me.Picturebox1.Name = "Picturebox1"
        Me.Picturebox1.Size = New System.Drawing.Size(96, 32)
        Me.Picturebox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Picturebox1.TabIndex = 15
        Me.Picturebox1.TabStop = False
        '
        'ComboImage1
        '
        Me.ComboImage1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboImage1.Location = New System.Drawing.Point(192, 24)
        Me.ComboImage1.MaxDropDownItems = 10
        Me.ComboImage1.Name = "ComboImage1"
        Me.ComboImage1.Size = New System.Drawing.Size(120, 20)
        Me.ComboImage1.TabIndex = 2
        '
        'BtnFontChange
        '
        Me.BtnFontChange.Location = New System.Drawing.Point(192, 56)
        Me.BtnFontChange.Name = "BtnFontChange"
        Me.BtnFontChange.Size = New System.Drawing.Size(120, 24)
        Me.BtnFontChange.TabIndex = 3
        Me.BtnFontChange.Text = "フォントの変更"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Form_Tag_Settings
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.CancelButton = Me.BtnCAN
        Me.ClientSize = New System.Drawing.Size(354, 272)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BtnCAN)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.TxtTitle)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Tag_Settings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "タグのプロパティ"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
