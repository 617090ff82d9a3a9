#Region "名前空間のインポート"
Imports System.Reflection
#End Region

Public Class Form_Version
    ''' <summary>
    ''' Fills the labels when the form loads, so the shown values always match the assembly that is
    ''' running.
    ''' </summary>
    Private Sub Form_Version_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '作成する属性情報オブジェクトのタイプを取得することによって、
        'アセンブリにリンクされている属性を取得する
        Dim ass_cr As AssemblyCopyrightAttribute = _
            CType(Attribute.GetCustomAttribute( _
            Assembly.GetExecutingAssembly(), _
            GetType(AssemblyCopyrightAttribute)),  _
            AssemblyCopyrightAttribute)
        ' Both attributes must be on the assembly; if either is missing, the Text assignments
        ' below throw.
        Dim ass_pr As AssemblyProductAttribute = _
            CType(Attribute.GetCustomAttribute( _
            Assembly.GetExecutingAssembly(), _
            GetType(AssemblyProductAttribute)), _
            AssemblyProductAttribute)

        Label90.Text = ass_pr.Product
        Label02.Text = ass_cr.Copyright
        ' Fixed text that is not taken from the assembly attributes.
        Label03.Text = "All rights reserved."

        ' Minor and build are padded to two digits, so version 1.2.3 shows as "Version 1.02.03".
        ' The revision number is left out. PadLeft never truncates, so a build of 123 stays "123".
        Label01.Text = String.Format("Version {0}.{1}.{2}", _
            Assembly.GetExecutingAssembly().GetName().Version.Major.ToString, _
            Assembly.GetExecutingAssembly().GetName().Version.Minor.ToString().PadLeft(2, "0"c), _
            Assembly.GetExecutingAssembly().GetName().Version.Build.ToString().PadLeft(2, "0"c) _
        )
    End Sub

    ''' <summary>
    ''' Closes only this window.
    ''' </summary>
    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub
End Class
