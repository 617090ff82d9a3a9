<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Version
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Version))
        Me.BtnClose = New System.Windows.Forms.Button
        Me.Label01 = New System.Windows.Forms.Label
        Me.Label02 = New System.Windows.Forms.Label
        Me.Label04 = New System.Windows.Forms.Label
        Me.Pct01 = New System.Windows.Forms.PictureBox
        Me.Label90 = New System.Windows.Forms.Label
        Me.Label03 = New System.Windows.Forms.Label
        CType(Me.Pct01, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnClose
        '
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnClose.Location = New System.Drawing.Point(160, 160)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 22)
        Me.BtnClose.TabIndex = 4
        Me.BtnClose.Text = "OK"
        '
        'Label01
        '
        Me.Label01.Location = New System.Drawing.Point(64, 48)
        Me.Label01.Name = "Label01"
        Me.Label01.Size = New System.Drawing.Size(304, 16)
        Me.Label01.TabIndex = 16
        '
        'Label02
        '
        Me.Label02.Location = New System.Drawing.Point(64, 71)
        Me.Label02.Name = "Label02"
        Me.Label02.Size = New System.Drawing.Size(304, 49)
        Me.Label02.TabIndex = 15
        '
        'Label04
        '
        Me.Label04.Location = New System.Drawing.Point(64, 128)
        Me.Label04.Name = "Label04"
        Me.Label04.Size = New System.Drawing.Size(304, 16)
        Me.Label04.TabIndex = 12
        Me.Label04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Pct01
        '
        Me.Pct01.Image = CType(resources.GetObject("Pct01.Image"), System.Drawing.Image)
        Me.Pct01.Location = New System.Drawing.Point(16, 24)
        Me.Pct01.Name = "Pct01"
        Me.Pct01.Size = New System.Drawing.Size(32, 32)
        Me.Pct01.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pct01.TabIndex = 3
        Me.Pct01.TabStop = False
        '
        'Label90
        '
        Me.Label90.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label90.Location = New System.Drawing.Point(64, 24)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(314, 24)
        Me.Label90.TabIndex = 17
        Me.Label90.Text = "NEXTONE"
        '
        'Label03
        '
        Me.Label03.Location = New System.Drawing.Point(64, 97)
        Me.Label03.Name = "Label03"
        Me.Label03.Size = New System.Drawing.Size(304, 16)
        Me.Label03.TabIndex = 19
        '
        'Form_Version
        '
        Me.AcceptButton = Me.BtnClose
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(410, 192)
        Me.Controls.Add(Me.Label03)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.Pct01)
        Me.Controls.Add(Me.Label90)
        Me.Controls.Add(Me.Label01)
        Me.Controls.Add(Me.Label02)
        Me.Controls.Add(Me.Label04)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Version"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "バージョン情報"
        CType(Me.Pct01, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Pct01 As System.Windows.Forms.PictureBox
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents Label01 As System.Windows.Forms.Label
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents Label02 As System.Windows.Forms.Label
    Friend WithEvents Label04 As System.Windows.Forms.Label
    Friend WithEvents Label03 As System.Windows.Forms.Label

End Class
