' Runs one launcher instance at a time: a named mutex blocks a second start, and three registry
' checks return 0, 1 or 9 for each product. When ais1 is usable, the launcher makes sure the tag
' configuration file exists, loads it into doc and copies it into the kousei_* tag arrays. It then
' rewrites the file, removes the tags of unregistered products and adds the ais1 tag before
' loading icons and running Form_Launcher. Each tag change calls hensu_to_doc and then DocSave, so
' the file follows the arrays. IconImageSet runs last, so the icons match the final tag layout.
Option Explicit On 

Module Launcher
    ' ディスプレイセントアイコンリスト
    ' 全体表示文字列
    Public flasmmakerTagUmu As Boolean = False
    ''' <summary>
    ''' Result of FlasmmakerInstalledCheck: 0 when the serial value is "0", 1 when it is "1" and a
    ''' folder value exists, and 9 in every other case.
    ''' </summary>
    Dim flasmmakerInstalled As Integer
    Public flasmmakerTagIx As Integer

    ''' <summary>
    ''' Index of the last used tag slot, or -1 when there are none. Removals lower it by one and an
    ''' add raises it by one. An add is allowed only while it is below 9, so slots 0 to 9 hold at
    ''' most ten tags.
    ''' </summary>
    Public LastTagIx As Integer = -1                        ' "0" Origin

    ''' <summary>
    ''' Set only when IniFileUmuCheck writes a new file from the empty template. In that case
    ''' ais1TagKosin skips the backup, because the file has no earlier content to keep.
    ''' </summary>
    Dim IniFileSinkiSakuseiFlg As Boolean = False

    Dim accessmakerInstalled As Integer
    Public accessmakerTagUmu As Boolean = False
    Public accessmakerTagIx As Integer
    Dim ais1Installed As Integer
    Public ais1TagUmu As Boolean = False
    Public ais1TagIx As Integer

    ''' <summary>
    ''' Follows the order above. Each tag routine works on the arrays left by the previous one, so
    ''' FlasmTagKosin, AccessTagKosin and ais1TagKosin must keep this order.
    ''' </summary>
    Sub main()
        ' インスタンスチェック	
        Dim myMutex As New System.Threading.Mutex(False, _
                            "NEXTONE LAUNCHER")

        Try
            If Not myMutex.WaitOne(0, False) Then
                ' すでに起動していると判断する
                MsgBox("ランチャーはすでに起動しています。", MsgBoxStyle.Information)
                GC.KeepAlive(myMutex)
                myMutex.Close()
                End
            End If
        Catch ex As Exception     '  すでに起動していると判断する
            ' An exception from WaitOne is treated the same way as an owned mutex. One example is
            ' AbandonedMutexException, raised when the previous owner ended without releasing the
            ' mutex.
            MsgBox("ランチャーはすでに起動しています。", MsgBoxStyle.Information)
            End
        End Try


        'ありうる三つの登録情報、flasmmaker、ais1、accessを調べ、どの起動タグ保持構成ファイルに反映するかを調べる
        flasmmakerInstalled = FlasmmakerInstalledCheck()         'flasmmakerの登録情報
        accessmakerInstalled = AccessmakerInstalledCheck()          'accessmakerの登録情報
        ais1Installed = ais1InstalledCheck()               'ais1の登録情報 

        ' ais1InstalledCheck returns only 0, 1 or 9. With 0 (serial entry left inactive), no
        ' message is shown and the process goes straight to releasing the mutex.
        If ais1Installed <> 0 Then
            If ais1Installed = 9 Then
                MsgBox("製品が正しくインストールされていません", MsgBoxStyle.Critical, _
                         "ランチャー")

            ElseIf flasmmakerInstalled = 1 Or accessmakerInstalled = 1 Or ais1Installed = 1 Then
                ' 起動タグ保持構成ファイルの存在確認
                IniFileUmuCheck()

                ' doc.Load raises FileNotFoundException when the configuration file is absent. Any
                ' other failure, here or inside the tag routines, shows its message and ends the
                ' launcher.
                Try
                    'app.config ファイルをロードする
                    doc.Load(appConfigPath)

                    ' populate変数に設定
                    doc_to_hensu()

                    ' 名称への反映チェック
                    hensu_to_doc()

                    ' 反映ドキュメントの保存
                    DocSave()


                    ' flasmmaker プログラムの登録が見当たらない場合はFlasmmakerタグをiniファイルから削除
                    FlasmTagKosin()

                    ' accessmaker プログラムの登録が見当たらない場合はAccessmakerタグをiniファイルから削除
                    AccessTagKosin()

                    'ais1プログラムの登録が見当たらない場合はAIS1タグをiniファイルに追加 
                    ais1TagKosin()

                    'アイコンの表示イメージを取得
                    IconImageSet()


                    ' Blocks until EndSyori calls Application.Exit. The mutex stays owned for that
                    ' whole time.
                    Application.Run(Form_Launcher)
                Catch efnf As System.IO.FileNotFoundException
                    MsgBox("構成ファイル " + appConfigPath + " が存在しません。", MsgBoxStyle.Critical)
                Catch ex As System.Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                End Try

            ElseIf flasmmakerInstalled = 9 And accessmakerInstalled = 9 Then
                MsgBox("製品が正しくインストールされていません", MsgBoxStyle.Critical, _
                         "ランチャー")

            End If
        End If

        ' Keeps the mutex reachable until after Application.Run returns, so the garbage collector
        ' cannot release it while the form is open.
        GC.KeepAlive(myMutex)
        myMutex.Close()

    End Sub

    ''' <summary>
    ''' Only checks that the folder value exists in the registry. Whether that folder exists on disk
    ''' is never tested.
    ''' </summary>
    Private Function FlasmmakerInstalledCheck() As Integer

        Dim flasmExign As String            ' flashmaker起動シリアルナンバー      0：登録無し
        ' 1:登録有り
        Dim flasmFolder As String           ' flashmaker格納フォルダ 

        '   flasmmakerも登録されているか（シリアルナンバーはあり且つ格納フォルダも実在か？）
        flasmExign = RegRead("Software\SHARP\flasmmaker", "FlasmSNo")

        ' Select Case on a String compares with =. Nothing and "" are equal under that comparison,
        ' so an empty value also returns 9.
        Select Case flasmExign
            Case Nothing
                Return 9
            Case "0"                '"0":未登録    "1":登録済み
                Return 0

            Case "1"                '登録済みの場合、格納フォルダも存在するか
                flasmFolder = RegRead("Software\SHARP\flasmmaker", "FlasmDir")
                Select Case flasmFolder
                    Case Nothing
                        Return 9
                    Case Else

                        Return 1
                End Select
            Case Else
                Return 9
        End Select

    End Function


    ''' <summary>
    ''' Same rules as FlasmmakerInstalledCheck, applied to the accessmaker serial and folder values.
    ''' </summary>
    Private Function AccessmakerInstalledCheck() As Integer

        Dim accExign As String            ' accessmaker起動シリアルナンバー      0：登録無し
        ' 1:登録有り
        Dim accessFolder As String           ' accessmaker格納フォルダ 

        '   accessmakerも登録されているか（シリアルナンバーはあり且つ格納フォルダも実在か？）
        accExign = RegRead("Software\SHARP\accessmaker", "AccessSNo")

        Select Case accExign
            Case Nothing
                Return 9
            Case "0"                '"0":未登録    "1":登録済み
                Return 0

            Case "1"                '登録済みの場合、格納フォルダも存在するか
                accessFolder = RegRead("Software\SHARP\accessmaker", "AccessDir")
                Select Case accessFolder
                    Case Nothing
                        Return 9
                    Case Else

                        Return 1
                End Select
            Case Else
                Return 9
        End Select

    End Function

    ''' <summary>
    ''' Returns 9 for a missing or unexpected value and 1 for "1". For "0" it first asks for a
    ''' serial number.
    ''' </summary>
    Private Function ais1InstalledCheck() As Integer
        ' 初期起動シリアルナンバーが書き込まれていなければ、理由を問わず入力モードに飛ばす
        ' 初期起動特有情報をレジストリーより取得する
        Dim wkSNo As String
        wkSNo = RegRead("Software\SHARP\AIS1", "ais1SNo")

        Select Case wkSNo
            Case Nothing             '   そもそも未インストールか、レジストリー情報が欠落
                Return 9

            Case "0"                 ' シリアルナンバーは登録されているが起動不可に更新されている
                ' Shows the serial entry form with its own message loop, before the main form
                ' exists. The value is read again afterwards, and only "1" turns the result into
                ' 1.
                Application.Run(New Form_SerialNoIn)
                wkSNo = RegRead("Software\SHARP\ais1", "ais1SNo")
                If wkSNo = "1" Then
                    Return 1
                End If
                Return 0

            Case "1"                 '  アイスワンは登録済
                Return 1
            Case Else
                Return 9
        End Select

    End Function

    ''' <summary>
    ''' Runs only when the configuration file is missing. Example: with FlasmDir "C:\fm", the old
    ''' file looked for is "C:\fm\Launcher\Launcher.ini"; if it exists, its text is copied
    ''' unchanged.
    ''' </summary>
    Private Sub IniFileUmuCheck()
        ' 起動タグ保持構成ファイルの存在を確認する
        ' 存在しない場合は、旧ランチャのLauncher.iniがあればその内容を、なければ空の内容を書き込んで作成する
        Dim StRehairu As System.IO.StreamReader                 ' 読み込み内容
        Dim StOiHairu As System.IO.StreamWriter        ' 書き込み先
        Dim wkHairu As String                           ' 読み込み内容
        Dim wkKaru As String                            ' 書き込み内容
        Dim wkIniFile As String                         ' 調査ファイルフルパス

        If Not System.IO.File.Exists(appConfigPath) Then
            '   保持構成ファイルが存在しない場合：レジストリーより旧ランチャのフォルダを取得する
            wkIniFile = RegRead("Software\SHARP\flasmmaker", "FlasmDir")
            ' Case Nothing also catches "", so the Substring below never sees an empty string. A
            ' missing folder leaves wkIniFile as "", and File.Exists("") is False, so the empty
            ' template is used.
            Select Case wkIniFile
                Case Nothing
                    wkIniFile = ""
                Case Else
                    '   ディレクトリの指定があった場合は’\’を追加する
                    If wkIniFile.Substring(wkIniFile.Length - 1) <> IO.Path.DirectorySeparatorChar Then
                        wkIniFile = wkIniFile & IO.Path.DirectorySeparatorChar
                    End If
                    '   Launcher.ini を含めたフルパスにする
                    wkIniFile = wkIniFile & IO.Path.Combine("Launcher", "Launcher.ini")
            End Select

            If System.IO.File.Exists(wkIniFile) Then

                '旧Launcher.iniファイルを読み込む
                StRehairu = New System.IO.StreamReader(wkIniFile, System.Text.Encoding.GetEncoding("utf-8"))
                wkHairu = StRehairu.ReadToEnd()
                StRehairu.Close()

                ' 構成ファイルに内容を書き込む
                System.IO.Directory.CreateDirectory(System.Environment.GetFolderPath( _
                                                    System.Environment.SpecialFolder.ApplicationData) & _
                                                    "\sharp\nextone".Replace("\"c, IO.Path.DirectorySeparatorChar))
                ' Append is False, so any existing file would be overwritten. The folder is
                ' created just before, because StreamWriter does not create missing directories.
                StOiHairu = New System.IO.StreamWriter(appConfigPath, False, System.Text.Encoding.GetEncoding("utf-8"))
                StOiHairu.Write(wkHairu)
                StOiHairu.Close()
            Else

                System.IO.Directory.CreateDirectory(System.Environment.GetFolderPath( _
                                                    System.Environment.SpecialFolder.ApplicationData) & _
                                                    "\sharp\nextone".Replace("\"c, IO.Path.DirectorySeparatorChar))
                StOiHairu = New System.IO.StreamWriter(appConfigPath, False, System.Text.Encoding.GetEncoding("utf-8"))

                ' 空の内容を書き込む
                For Each wkKaru In KaranoNaiyo
                    StOiHairu.WriteLine(wkKaru)
                Next

                StOiHairu.Close()
                IniFileSinkiSakuseiFlg = True
            End If
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Removes the flasmmaker tag when flasmmaker is not registered (code 0 or 9) but the loaded
    ''' file still has its tag. The file is backed up first.
    ''' </summary>
    Private Sub FlasmTagKosin()

        ' flashmaker プログラムの登録が見当たらない場合はFlasmmakerタグをiniファイルから削除
        If flasmmakerInstalled <> 1 And flasmmakerTagUmu Then
            Call IniFileBackup()
            Dim i As Integer
            Dim wkIx As Integer = flasmmakerTagIx
            ' Example: with the tag at index 3, TagNaiyouIdou is called for (3,4), (4,5) … (8,9),
            ' and then slot kousei_maxtagsu is cleared.
            For i = wkIx To 8
                '   １つづつシフトする
                Call TagNaiyouIdou(i, i + 1)
            Next
            Call TagNaiyouDelete(kousei_maxtagsu)                             '   最後の収録項目をクリア
            ' The ACCESSMAKER tag, removed next, moves down with the later tags.
            If accessmakerTagIx > wkIx Then accessmakerTagIx -= 1
            ' populate変数の内容を名称に反映
            Call hensu_to_doc()

            ' 反映ドキュメントの保存
            Call DocSave()
            ' One tag fewer. After the shift, TagsIndex could point at a different tag, so it is
            ' reset to the first slot.
            LastTagIx -= 1
            TagsIndex = 0
        End If

    End Sub


    ''' <summary>
    ''' Runs after FlasmTagKosin, so it uses accessmakerTagIx as that routine adjusted it. The shift
    ''' and counter updates are the same.
    ''' </summary>
    Private Sub AccessTagKosin()
        ' accessmaker プログラムの登録が見当たらない場合はAccessmakerタグをiniファイルから削除
        If accessmakerInstalled <> 1 And accessmakerTagUmu Then
            Call IniFileBackup()
            Dim i As Integer
            Dim wkIx As Integer = accessmakerTagIx
            For i = wkIx To 8
                '   １つづつシフトする
                Call TagNaiyouIdou(i, i + 1)
            Next
            Call TagNaiyouDelete(kousei_maxtagsu)                             '   最後の収録項目をクリア
            ' populate変数の内容を名称に反映
            Call hensu_to_doc()

            ' 反映ドキュメントの保存
            Call DocSave()
            LastTagIx -= 1
            TagsIndex = 0

        End If
    End Sub

    ''' <summary>
    ''' Adds the ais1 tag when ais1 is registered and the file has none. Removes the tag when ais1
    ''' is not registered but the file has one.
    ''' </summary>
    Private Sub ais1TagKosin()

        'ais1プログラムの登録が見当たらない場合はAIS1タグをiniファイルに追加

        If ais1Installed = 1 Then
            If ais1TagUmu = False Then
                ' The new tag takes slot LastTagIx + 1. For example, with LastTagIx 4 it is
                ' written to slot 5. With LastTagIx 9 every slot is used and only a message is
                ' shown.
                If LastTagIx < 9 Then                       ' 登録タグ数が１０未満なら追加する
                    If Not IniFileSinkiSakuseiFlg Then
                        Call IniFileBackup()
                    End If
                    Dim wkAISPass As String
                    wkAISPass = RegRead("Software\SHARP\ais1", "ais1Dir")
                    ' Without a folder value (missing or empty) there is no program path, so no tag is added.
                    If wkAISPass = "" Then Return
                    ' Adds a trailing separator so the joined paths stay valid. For example,
                    ' "D:\ais" becomes "D:\ais\", and the program becomes "D:\ais\sys\ais1.exe".
                    If wkAISPass.Substring(wkAISPass.Length - 1) <> IO.Path.DirectorySeparatorChar Then
                        wkAISPass = wkAISPass & IO.Path.DirectorySeparatorChar
                    End If

                    LastTagIx += 1                                    ' タグの追加
                    kousei_tag_title(LastTagIx) = "アイスワン"
                    ' Image code "01" maps to the "black" folder in ImageFolderKensaku.
                    kousei_tag_image(LastTagIx) = "01"                ' 命名辞典の符号から取得する
                    kousei_tag_programname(LastTagIx, 0) = "アイスワン"
                    kousei_tag_programid(LastTagIx, 0) = wkAISPass & IO.Path.Combine("sys", "ais1.exe")
                    kousei_tag_programicon(LastTagIx, 0) = wkAISPass & IO.Path.Combine("Launcher", "Icon", "aisone_icon.png")


                    ' 名称への反映チェック
                    Call hensu_to_doc()

                    ' 反映ドキュメントの保存
                    Call DocSave()
                Else
                    ' タグ数１０なら追加できない旨表示
                    MsgBox("すでにタグが" & Format(10, "00") & "個登録されているため" & vbCr & _
                     "アイスワンのタグは追加できませんでした", MsgBoxStyle.Exclamation, _
                     "タグの自動追加")
                End If

            End If
        Else
            ' Removal uses the same shift as FlasmTagKosin, starting at ais1TagIx.
            If ais1TagUmu Then
                '   AIS1のランチャー登録抹消
                Call IniFileBackup()
                Dim i As Integer
                Dim wkIx As Integer = ais1TagIx
                For i = wkIx To 8
                    '   １つづつシフトする
                    Call TagNaiyouIdou(i, i + 1)
                Next
                Call TagNaiyouDelete(kousei_maxtagsu)                             '   最後の収録項目をクリア

                Call hensu_to_doc()

                ' 反映ドキュメントの保存
                Call DocSave()
                LastTagIx -= 1
                TagsIndex = 0

            End If
        End If

        Return
    End Sub

    ''' <summary>
    ''' Copies the configuration file to "Launcher.ini_yyyyMMdd_HHmmss" in the ApplicationData
    ''' subfolder. Two backups in the same second overwrite each other. Any copy failure is ignored,
    ''' so the tag change goes ahead without a backup.
    ''' </summary>
    Sub IniFileBackup()
        ' Launcher.ini をApplicationData\sharp\nextoneに履歴を取る
        Dim wkBackupFile As String
        '起動タグ保持構成ファイルのバックアップパスを生成
        wkBackupFile = System.Environment.GetFolderPath( _
                                  System.Environment.SpecialFolder.ApplicationData) & "\sharp\nextone\Launcher.ini_".Replace("\"c, IO.Path.DirectorySeparatorChar)
        wkBackupFile = wkBackupFile & Format(Now(), "yyyyMMdd") & "_" & Format(Now(), "HHmmss")
        Try
            Call System.IO.File.Copy(appConfigPath, wkBackupFile, True)
        Catch ex As Exception
            Return
        End Try

        Return
    End Sub

    ''' <summary>
    ''' Writes the current tag arrays back to the file before ending the message loop that main
    ''' started.
    ''' </summary>
    Public Sub EndSyori(ByRef F As Form_Launcher)


        ' populate変数の内容を名称に反映

        Call hensu_to_doc()
        Call DocSave()

        '　フォームの解放
        ' A shown tray icon keeps Mono's main loop running through Application.Exit.
        F.NotifyIcon1.Visible = False
        System.Windows.Forms.Application.Exit()
        Return

    End Sub

    ''' <summary>
    ''' Shell call that fills an SHFILEINFO. With SHGFI_SYSICONINDEX it returns a non-zero handle on
    ''' success.
    ''' </summary>
    Public Declare Function SHGetFileInfo Lib "shell32.dll" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr

    ''' <summary>
    ''' The field order and the fixed string sizes (260 and 80 characters) must match the native
    ''' SHFILEINFO layout, or the call writes the wrong fields.
    ''' </summary>
    Public Structure SHFILEINFO
        ''' <summary>アイコンのハンドル</summary>
        Public hIcon As IntPtr  ' : icon
        ''' <summary>アイコン・インデックス</summary>
        Public iIcon As IntPtr  ' : icoIndex
        ''' <summary>ファイル属性</summary>
        Public dwAttributes As Integer
        ''' <summary>ファイル名</summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        ''' <summary>ファイルの種類の名称</summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
    End Structure

    ''' <summary>
    ''' SHGFI_ICON fills hIcon. SHGFI_LARGEICON is 0, so it only documents the size that is chosen.
    ''' </summary>
    Public Const SHGFI_ICON As Integer = &H100
    Public Const SHGFI_LARGEICON As Integer = 0
    Public Const SHGFI_SMALLICON As Integer = 1
    Public Const SHGFI_SYSICONINDEX As Integer = &H4000


    ''' <summary>
    ''' Returns Nothing unless hIconFileName is "0". In that case it takes the shell's large icon
    ''' for the program. Any failure is swallowed and also gives Nothing.
    ''' </summary>
    Public Function IconSyutoku(ByVal hFileName As String, ByVal hIconFileName As String) As System.Drawing.Icon

        Dim Sfi As New SHFILEINFO()
        Dim hImg As IntPtr

        Dim wkFileName As String
        Dim wkArguments() As String
        Dim wkIcon As Icon

        ' hIconFilename が"0"の場合は、hFilenameから取得
        IconSyutoku = Nothing
        If hIconFileName <> "0" Then Exit Function


        Try
            ' Strips trailing arguments so the shell receives only the program path.
            Call GetArguments(hFileName, wkFileName, wkArguments)

            hImg = SHGetFileInfo(wkFileName, 0, Sfi, System.Runtime.InteropServices.Marshal.SizeOf(Sfi), SHGFI_SYSICONINDEX Or SHGFI_ICON Or SHGFI_LARGEICON)
            If hImg.Equals(IntPtr.Zero) = False Then
                wkIcon = Icon.FromHandle(Sfi.hIcon)
                IconSyutoku = wkIcon
            End If
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Disposes the old image before dropping the reference, so its resources are released now
    ''' rather than at collection time.
    ''' </summary>
    Public Sub Clear_Image(ByVal hPict As System.Windows.Forms.PictureBox)
        With hPict
            If Not (.Image Is Nothing) Then
                '現在表示されている画像をDisposeで破棄する
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' Codes must be the exact two-digit strings: "1" does not match "01". An unknown code returns
    ''' Nothing.
    ''' </summary>
    Public Function ImageFolderKensaku(ByVal hIno As String) As String

        ' code    folder
        '------------------
        '01	黒	black
        '02	青	blue
        '03	灰	glay
        '04	緑	green
        '05	水	lightblue
        '06	橙	orange
        '07	オレンジ	orangeyellow
        '08	朱	pink
        '09	赤	red
        '10	黄	yellow
        Select Case hIno
            Case "01" : Return "black"
            Case "02" : Return "blue"
            Case "03" : Return "glay"
            Case "04" : Return "green"
            Case "05" : Return "lightblue"
            Case "06" : Return "orange"
            Case "07" : Return "orangeyellow"
            Case "08" : Return "pink"
            Case "09" : Return "red"
            Case "10" : Return "yellow"
            Case Else
                Return Nothing
        End Select

    End Function

    ''' <summary>
    ''' Fills IconImage for every titled tag and every program slot that has a program id. Slots
    ''' without an id keep whatever IconImage already held.
    ''' </summary>
    Public Sub IconImageSet()
        Dim wkInx As Integer
        Dim wkInx2 As Integer
        For wkInx = 0 To kousei_maxtagsu
            ' もし kousei_tag_title(wkInx) がnothingでない　時しかやらない；
            If kousei_tag_title(wkInx) <> Nothing Then
                For wkInx2 = 0 To kousei_maxiconsu
                    If kousei_tag_programid(wkInx, wkInx2) <> Nothing Then
                        IconImage(wkInx, wkInx2) = IconSyutoku(kousei_tag_programid(wkInx, wkInx2), kousei_tag_programicon(wkInx, wkInx2))
                    End If
                Next
            End If
        Next
        Return

    End Sub


    ''' <summary>
    ''' Called after every tag change and at exit. A failed save shows a message and does not stop
    ''' the caller.
    ''' </summary>
    Public Sub DocSave()

        ' 反映ドキュメントの保存

        Try
            'app.configファイルにdocの内容を保存する
            doc.Save(appConfigPath)
        Catch ex As Exception
            ' Inside this Catch, Err holds the caught exception. Number 5 gets the read-only or
            ' permission message; every other error shows Err.Description.
            Select Case Err.Number

                Case 5
                    '    読み込み専用のファイルに対して書き込み可能にOpenしようとしました
                    '    保存先の Launcher.ini がOpen できません。読み込み専用になっているか、
                    '    ファイルに対する書き込み権限がありません。

                    MsgBox("ランチャーの設定を保存することができませんでした。" & vbCr & _
                       IO.Directory.GetCurrentDirectory & "\Launcher.ini" & vbCr & "が読み取り専用になっているか又は更新権限がありません。", _
                          MsgBoxStyle.Exclamation)


                Case Else
                    MsgBox(Err.Description)
            End Select
        End Try

    End Sub

    ''' <summary>
    ''' Scans the command line from the end. Each space closes one argument, and the scan stops at
    ''' the first "\", platform directory separator or "." met. For "C:\app\run.exe -a -b" the
    ''' result is hFilename = "C:\app\run.exe" and hArguments = {"-a", "-b"}. When no argument is
    ''' found, hArguments is not assigned.
    ''' </summary>
    Sub GetArguments(ByVal hstring As String, ByRef hFilename As String, ByRef hArguments() As String)
        ' 全部の文字列から　Filename　と　Arguments　を分離する

        Dim wkI As Integer
        Dim wkX As Integer              ' パスの開始部位
        Dim wkchr As String             ' 読み込み文字

        ' ドライブや親フォルダを含む文字列から末尾に向かい
        ' 1) Arguments を読み抜き
        ' 2) 最後の  については
        '   a) ディレクトリ区切りの"\"の手前に出会った場合：　その手前までをFilename
        '   b) ディレクトリ区切りなし "." の場合： 全文字列をFILENAMEとしてArgumentsはNone
        '   
        Dim wkArgum() As String
        Dim wkArgument As String    ' 一つのパラメータ
        Dim wkArgumentIx As Integer ' 一つのパラメータのindex
        Dim wkArgIx As Integer
        Dim wkArgIx2 As Integer


        wkArgumentIx = -1                   ' 一つのパラメータ
        wkArgument = Nothing                ' 一つのパラメータ
        wkchr = ""                          ' 一つのパラメータ

        ' The whole trimmed string is the file name unless a space-separated argument is found
        ' later.
        hFilename = Trim(hstring)           ' filename として全文字列を設定する

        'TrimString
        hstring = Trim(hstring)
        wkX = hstring.Length

        Do Until wkX < 1                    '　末尾から先頭に向かい文字毎に見る

            ' Characters are read right to left, so each argument builds up reversed, for example
            ' "-b" collects as "b-".
            wkchr = hstring.Substring(wkX - 1, 1)
            Select Case wkchr
                Case " "
                    ' Repeated spaces find wkArgument empty and store nothing.
                    If wkArgument <> "" Then
                        '   空白に出会った場合、その手前まで＝一つのパラメータとみなす
                        wkArgumentIx = wkArgumentIx + 1
                        ReDim Preserve wkArgum(wkArgumentIx)
                        wkArgum(wkArgumentIx) = wkArgument
                        '   おなじく　filename の最後をここにする
                        hFilename = hstring.Substring(0, wkX - 1)
                    End If
                    wkArgument = ""
                Case "\", IO.Path.DirectorySeparatorChar
                    '    ディレクトリ区切り記号に出会った場合、その手前までをfilename とする
                    '    argumentsは、なし
                    Exit Do
                Case "."
                    '    ディレクトリ区切り記号に出会わなかった場合
                    '    全文字列をfilename とする
                    Exit Do

                Case Else

                    wkArgument = wkArgument & wkchr

            End Select
            '   終了
            wkX = wkX - 1
        Loop


        '   一つのパラメータを分割する
        If wkArgumentIx > -1 Then
            ' wkArgum holds the last argument first, so the loop walks it backwards and reverses
            ' each entry. For example, {"b-", "a-"} becomes {"-a", "-b"}.
            ReDim hArguments(wkArgumentIx)
            wkArgIx2 = 0
            For wkArgIx = wkArgumentIx To 0 Step -1

                '   １つのパラメータを反転する
                hArguments(wkArgIx2) = ""
                For wkI = wkArgum(wkArgIx).Length To 1 Step -1
                    hArguments(wkArgIx2) = hArguments(wkArgIx2) & wkArgum(wkArgIx).Substring(wkI - 1, 1)
                Next
                wkArgIx2 = wkArgIx2 + 1
            Next
        End If

        Return
    End Sub

End Module
