Partial Class Form_Launcher
    Inherits System.Windows.Forms.Form

#Region " メイン画面用 "
    'フォームはDisposeメソッドをオーバーライドしてコンポーネントの一覧をクリーンアップしてください。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents ContextMenu2 As System.Windows.Forms.ContextMenu
    Friend WithEvents ContextMenu3 As System.Windows.Forms.ContextMenu
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemUserSetting As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemEnd As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemVersion As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemIconDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemPGsetting As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemEnd2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemTagsProperty As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemTagRightInsert As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemTagDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemBaseSetting As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents MenuItemTagLeftInsert As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Launcher))
        Me.ContextMenu2 = New System.Windows.Forms.ContextMenu
        Me.MenuItemTagsProperty = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItemTagLeftInsert = New System.Windows.Forms.MenuItem
        Me.MenuItemTagRightInsert = New System.Windows.Forms.MenuItem
        Me.MenuItemTagDelete = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItemBaseSetting = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItemEnd2 = New System.Windows.Forms.MenuItem
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItemUserSetting = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItemVersion = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItemEnd = New System.Windows.Forms.MenuItem
        Me.ContextMenu3 = New System.Windows.Forms.ContextMenu
        Me.MenuItemPGsetting = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MenuItemIconDelete = New System.Windows.Forms.MenuItem
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'ContextMenu2
        '
        Me.ContextMenu2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemTagsProperty, Me.MenuItem6, Me.MenuItemTagLeftInsert, Me.MenuItemTagRightInsert, Me.MenuItemTagDelete, Me.MenuItem2, Me.MenuItemBaseSetting, Me.MenuItem8, Me.MenuItemEnd2})
        '
        'MenuItemTagsProperty
        '
        Me.MenuItemTagsProperty.Index = 0
        Me.MenuItemTagsProperty.Text = "タグのプロパティ"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 1
        Me.MenuItem6.Text = "-"
        '
        'MenuItemTagLeftInsert
        '
        Me.MenuItemTagLeftInsert.Index = 2
        Me.MenuItemTagLeftInsert.Text = "タグの追加（左側に追加）"
        '
        'MenuItemTagRightInsert
        '
        Me.MenuItemTagRightInsert.Index = 3
        Me.MenuItemTagRightInsert.Text = "タグの追加（右側に追加）"
        '
        'MenuItemTagDelete
        '
        Me.MenuItemTagDelete.Index = 4
        Me.MenuItemTagDelete.Text = "タグの削除"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 5
        Me.MenuItem2.Text = "-"
        '
        'MenuItemBaseSetting
        '
        Me.MenuItemBaseSetting.Index = 6
        Me.MenuItemBaseSetting.Text = "基本設定"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 7
        Me.MenuItem8.Text = "-"
        '
        'MenuItemEnd2
        '
        Me.MenuItemEnd2.Index = 8
        Me.MenuItemEnd2.Text = "アプリケーションの終了"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemUserSetting, Me.MenuItem7, Me.MenuItemVersion, Me.MenuItem5, Me.MenuItemEnd})
        '
        'MenuItemUserSetting
        '
        Me.MenuItemUserSetting.Index = 0
        Me.MenuItemUserSetting.Text = "ユーザー設定"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 1
        Me.MenuItem7.Text = "-"
        '
        'MenuItemVersion
        '
        Me.MenuItemVersion.Index = 2
        Me.MenuItemVersion.Text = "バージョン情報"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 3
        Me.MenuItem5.Text = "-"
        '
        'MenuItemEnd
        '
        Me.MenuItemEnd.Index = 4
        Me.MenuItemEnd.Text = "アプリケーションの終了"
        '
        'ContextMenu3
        '
        Me.ContextMenu3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemPGsetting, Me.MenuItem10, Me.MenuItemIconDelete})
        '
        'MenuItemPGsetting
        '
        Me.MenuItemPGsetting.Index = 0
        Me.MenuItemPGsetting.Text = "プログラムの設定"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 1
        Me.MenuItem10.Text = "-"
        '
        'MenuItemIconDelete
        '
        Me.MenuItemIconDelete.Index = 2
        Me.MenuItemIconDelete.Text = "アイコンの削除"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenu = Me.ContextMenu1
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "アイスワン"
        Me.NotifyIcon1.Visible = True
        '
        'Form_Launcher
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(400, 120)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_Launcher"
        Me.ShowInTaskbar = False
        Me.Text = "Launcher"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
