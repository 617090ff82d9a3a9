Partial Class Form_PG_Settings
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents TxtPgName As System.Windows.Forms.TextBox
    Friend WithEvents BtnPGchange As System.Windows.Forms.Button
    Friend WithEvents PictIcon As System.Windows.Forms.PictureBox
    Friend WithEvents BtnICONchange As System.Windows.Forms.Button
    Friend WithEvents TxtPgID As System.Windows.Forms.TextBox
    Friend WithEvents TxtIcon As System.Windows.Forms.TextBox
    Friend WithEvents BtnCAN As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtPgName = New System.Windows.Forms.TextBox
        Me.BtnPGchange = New System.Windows.Forms.Button
        Me.PictIcon = New System.Windows.Forms.PictureBox
        Me.BtnICONchange = New System.Windows.Forms.Button
        Me.TxtPgID = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxtIcon = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.BtnCAN = New System.Windows.Forms.Button
        Me.BtnOK = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        CType(Me.PictIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "プログラム名称"
        '
        'TxtPgName
        '
        Me.TxtPgName.Location = New System.Drawing.Point(96, 16)
        Me.TxtPgName.MaxLength = 50
        Me.TxtPgName.Name = "TxtPgName"
        Me.TxtPgName.Size = New System.Drawing.Size(128, 19)
        Me.TxtPgName.TabIndex = 0
        Me.TxtPgName.Text = "サイトメーカー"
        '
        'BtnPGchange
        '
        Me.BtnPGchange.Location = New System.Drawing.Point(384, 40)
        Me.BtnPGchange.Name = "BtnPGchange"
        Me.BtnPGchange.Size = New System.Drawing.Size(120, 24)
        Me.BtnPGchange.TabIndex = 2
        Me.BtnPGchange.Text = "プログラムの変更"
        '
        'PictIcon
        '
        Me.PictIcon.Location = New System.Drawing.Point(104, 104)
        Me.PictIcon.Name = "PictIcon"
        Me.PictIcon.Size = New System.Drawing.Size(32, 32)
        Me.PictIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictIcon.TabIndex = 13
        Me.PictIcon.TabStop = False
        '
        'BtnICONchange
        '
        Me.BtnICONchange.Location = New System.Drawing.Point(384, 64)
        Me.BtnICONchange.Name = "BtnICONchange"
        Me.BtnICONchange.Size = New System.Drawing.Size(120, 24)
        Me.BtnICONchange.TabIndex = 4
        Me.BtnICONchange.Text = "アイコンの変更"
        '
        'TxtPgID
        '
        Me.TxtPgID.Location = New System.Drawing.Point(96, 40)
        Me.TxtPgID.MaxLength = 100
        Me.TxtPgID.Name = "TxtPgID"
        Me.TxtPgID.Size = New System.Drawing.Size(256, 19)
        Me.TxtPgID.TabIndex = 1
        Me.TxtPgID.Text = "C:\Sharp\Sitemaker\Sitemaker.exe"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "プログラムＩＤ"
        '
        'TxtIcon
        '
        Me.TxtIcon.Location = New System.Drawing.Point(40, 144)
        Me.TxtIcon.MaxLength = 100
        Me.TxtIcon.Name = "TxtIcon"
        Me.TxtIcon.Size = New System.Drawing.Size(256, 19)
        Me.TxtIcon.TabIndex = 3
        Me.TxtIcon.Text = "アイコンファイルのパスを格納"
        Me.TxtIcon.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "アイコン"
        '
        'BtnCAN
        '
        Me.BtnCAN.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCAN.Location = New System.Drawing.Point(400, 144)
        Me.BtnCAN.Name = "BtnCAN"
        Me.BtnCAN.Size = New System.Drawing.Size(72, 24)
        Me.BtnCAN.TabIndex = 6
        Me.BtnCAN.Text = "キャンセル"
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(312, 144)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(80, 24)
        Me.BtnOK.TabIndex = 5
        Me.BtnOK.Text = "OK"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(96, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(280, 16)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "↑ブラウザーを起動する場合はＵＲＬを入力してください。"
        Me.Label4.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(112, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(136, 16)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "例　http://www.sample.example"
        Me.Label5.Visible = False
        '
        'Form_PG_Settings
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.CancelButton = Me.BtnCAN
        Me.ClientSize = New System.Drawing.Size(514, 184)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.BtnCAN)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.TxtIcon)
        Me.Controls.Add(Me.TxtPgID)
        Me.Controls.Add(Me.TxtPgName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BtnICONchange)
        Me.Controls.Add(Me.PictIcon)
        Me.Controls.Add(Me.BtnPGchange)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_PG_Settings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "プログラムの設定"
        CType(Me.PictIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
