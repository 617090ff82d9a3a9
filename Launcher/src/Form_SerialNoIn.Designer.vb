<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_SerialNoIn
    Inherits System.Windows.Forms.Form

    'フォームがデリゲートをオーバーライドしてコンポーネントの一覧をクリーンアップします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextCo As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextSerialNo As System.Windows.Forms.TextBox
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents BtnCan As System.Windows.Forms.Button
    Friend WithEvents TextSeihinNo As System.Windows.Forms.TextBox
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextCo = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextSerialNo = New System.Windows.Forms.TextBox
        Me.BtnOk = New System.Windows.Forms.Button
        Me.BtnCan = New System.Windows.Forms.Button
        Me.TextSeihinNo = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(384, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "使用される方のお名前、会社名、ユーザー登録番号を入力してください。"
        '
        'TextName
        '
        Me.TextName.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextName.Location = New System.Drawing.Point(136, 48)
        Me.TextName.MaxLength = 50
        Me.TextName.Name = "TextName"
        Me.TextName.Size = New System.Drawing.Size(264, 19)
        Me.TextName.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(40, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "お名前"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(40, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "会社名"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(40, 128)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 16)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "ﾕｰｻﾞｰ登録番号"
        '
        'TextCo
        '
        Me.TextCo.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextCo.Location = New System.Drawing.Point(136, 88)
        Me.TextCo.MaxLength = 50
        Me.TextCo.Name = "TextCo"
        Me.TextCo.Size = New System.Drawing.Size(264, 19)
        Me.TextCo.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(235, 133)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "-"
        '
        'TextSerialNo
        '
        Me.TextSerialNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextSerialNo.Location = New System.Drawing.Point(256, 128)
        Me.TextSerialNo.MaxLength = 8
        Me.TextSerialNo.Name = "TextSerialNo"
        Me.TextSerialNo.Size = New System.Drawing.Size(144, 19)
        Me.TextSerialNo.TabIndex = 3
        '
        'BtnOk
        '
        Me.BtnOk.Location = New System.Drawing.Point(208, 168)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(88, 24)
        Me.BtnOk.TabIndex = 4
        Me.BtnOk.Text = "OK"
        '
        'BtnCan
        '
        Me.BtnCan.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCan.Location = New System.Drawing.Point(312, 168)
        Me.BtnCan.Name = "BtnCan"
        Me.BtnCan.Size = New System.Drawing.Size(88, 24)
        Me.BtnCan.TabIndex = 5
        Me.BtnCan.Text = "キャンセル"
        '
        'TextSeihinNo
        '
        Me.TextSeihinNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextSeihinNo.Location = New System.Drawing.Point(136, 128)
        Me.TextSeihinNo.MaxLength = 6
        Me.TextSeihinNo.Name = "TextSeihinNo"
        Me.TextSeihinNo.Size = New System.Drawing.Size(88, 19)
        Me.TextSeihinNo.TabIndex = 2
        Me.TextSeihinNo.Text = "AIS1"
        '
        'Form_SerialNoIn
        '
        Me.AcceptButton = Me.BtnOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.CancelButton = Me.BtnCan
        Me.ClientSize = New System.Drawing.Size(418, 200)
        Me.Controls.Add(Me.TextSeihinNo)
        Me.Controls.Add(Me.TextSerialNo)
        Me.Controls.Add(Me.TextCo)
        Me.Controls.Add(Me.TextName)
        Me.Controls.Add(Me.BtnCan)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_SerialNoIn"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ユーザー登録"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
