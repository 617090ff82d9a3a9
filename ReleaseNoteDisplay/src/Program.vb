' Stamps a new version value into the product's registry key, then opens the release notes; if the
' product looks uninstalled, it shows a message and stops first.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports Microsoft.Win32
Module Program
	
	'エントリメイン
	<STAThread()> _
	Public Sub Main()

		Dim regkey As RegistryKey
		Dim st As String

		'レジストリの内容をチェック
		Try
			' OpenSubKey returns Nothing when the key is absent, so the next line throws and the
			' general Catch reports "not installed".
			regkey = Registry.LocalMachine.OpenSubKey("Software\SHARP\Ais1", True)
			st = CStr(regkey.GetValue("Ais1Ver"))
			' In VB string comparison, Nothing equals "", so an empty version value also counts as
			' not installed.
			If st <> Nothing Then
				regkey.SetValue("Ais1Ver", "1.00.04")	'バージョンアップレジストリに書き込む
				regkey.Close()
			Else
				MessageBox.Show("製品がインストールされていません" & vbCr & _
					"製品をインストールした後、アップデートを行って下さい", _
					"アップデートできませんでした", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				Exit Sub
			End If
		Catch ex As Exception When TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is Security.SecurityException
			' Without the right to write the key the product is still installed, so the reason is shown.
			MessageBox.Show(ex.Message, "アップデートできませんでした", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Exit Sub
		Catch ex As Exception
			MessageBox.Show("製品がインストールされていません" & vbCr & _
					"製品をインストールした後、アップデートを行って下さい", _
					"アップデートできませんでした", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Exit Sub
		End Try
		regkey.Close()

		'ファイル表示
		Try
			' Opens the file with its associated program, relative to the current directory;
			' failures are ignored.
			System.Diagnostics.Process.Start("Release.txt")
		Catch ex As System.Exception
		End Try
		
	End Sub
	
End Module
