' Keeps the launcher's layout settings and its per-tag, per-icon program settings in module-wide
' variables, and copies them between those variables and an XmlDocument of appSettings/add
' key-value elements. doc_to_hensu reads every add element of doc into the variables. hensu_to_doc
' writes the variables back into those same elements, so doc must already hold the
' configuration/appSettings tree before either runs, and a save can only update keys that already
' exist in it. Keys use one fixed layout: plain names for the global sizes, or an 18-character
' asterisk-padded field name followed by a two-digit tag number and, for program entries, a
' two-digit icon number. TagNaiyouIdou and TagNaiyouDelete copy and clear one tag's slice of the
' parallel arrays, RegRead and RegWrite wrap access to the local-machine registry hive, and
' KaranoNaiyo holds, as text lines, a document with every key for ten tags of ten icons each.
Imports System.Xml

Module module_kousei
    Public tag_width As Integer
    Public tag_height As Integer
    ''' <summary>
    ''' Shared by doc_to_hensu and hensu_to_doc. Both index doc("configuration")("appSettings"),
    ''' which returns the first child element of each name. If the document lacks that tree, the
    ''' lookup returns Nothing and the For Each has nothing it can enumerate.
    ''' </summary>
    Public doc As New XmlDocument
    ''' <summary>
    ''' Member access binds tighter than +, so Replace applies only to the relative literal and not
    ''' to the folder path returned by GetFolderPath. On Windows the directory separator is already
    ''' a backslash, so the literal comes out unchanged there.
    ''' </summary>
    Public appConfigPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\sharp\nextone\Launcher.ini".Replace("\"c, IO.Path.DirectorySeparatorChar)
    ''' <summary>
    ''' Filled from the last_used_tag key by doc_to_hensu and written back by hensu_to_doc. Unlike
    ''' the tag numbers inside key names it gets no 1-based adjustment, so the template value 0
    ''' loads as 0 and is saved as "0".
    ''' </summary>
    Public TagsIndex As Integer = 0
    Public IconsIndex As Integer = 0
    ''' <summary>
    ''' Indexed (tag, icon) like the kousei_tag_program arrays. With both bounds at 9 it holds 10 x
    ''' 10 Icon references. Neither doc_to_hensu nor hensu_to_doc touches it; TagNaiyouIdou copies
    ''' it and TagNaiyouDelete clears it alongside the program arrays, which keeps each cell in step
    ''' with its program entry.
    ''' </summary>
    Public IconImage(kousei_maxtagsu, kousei_maxiconsu) As Icon
    ''' <summary>
    ''' Loads every setting from doc into the module variables. Plain keys are matched by full name.
    ''' Any other key is dispatched on its first 18 characters and indexed by the one or two 1-based
    ''' numbers that follow. Reading a special tag title also sets flags and indexes on Launcher.
    ''' </summary>
    Public Sub doc_to_hensu()
        ' Looks under HKEY_LOCAL_MACHINE; RegRead returns Nothing when the key or the value name
        ' is absent.
        Dim accessmakerPath As String = RegRead("Software\SHARP\accessmaker", "AccessDir")
        ' In VB, comparing a String with Nothing treats Nothing as an empty string, so both a
        ' missing value and "" skip the append, and Substring never runs on an empty string. A
        ' path "abc" becomes "abc\", while one already ending in a backslash is left unchanged.
        If accessmakerPath <> Nothing AndAlso accessmakerPath.Substring(accessmakerPath.Length - 1) <> "\" Then accessmakerPath = accessmakerPath + "\"
        ' Only ArgumentOutOfRangeException is handled here. Inside this loop it comes from the
        ' Substring calls when a key is too short for the slice being taken. Other exceptions,
        ' such as a failed CInt conversion, pass to the caller.
        Try
            Dim tag_index As Integer
            Dim icon_index As Integer
            Dim node As XmlNode
            ' Walks the children of appSettings in document order and assigns each value as it is
            ' met, so if a key appears twice the later occurrence wins.
            For Each node In doc("configuration")("appSettings")
                ' Children that are not add elements, such as XML comments, are passed over
                ' without reading any attributes.
                If node.Name = "add" Then
                    ' The fixed global keys are tried first by exact name. Anything else falls to
                    ' Case Else and is treated as a numbered key.
                    Select Case node.Attributes.GetNamedItem("key").Value
                        Case "hyouji_ichi"
                            ' The three display strings are copied verbatim. The template values
                            ' are T, center and temae, and nothing here checks the value against
                            ' them.
                            kousei_hyouji_ichi = node.Attributes.GetNamedItem("value").Value
                        Case "yori_houkou"
                            kousei_yori_houkou = node.Attributes.GetNamedItem("value").Value
                        Case "hyouji_houhou"
                            kousei_hyouji_houhou = node.Attributes.GetNamedItem("value").Value
                        Case "yokotag_width"
                            ' The size keys go through CInt, so a non-numeric value raises
                            ' InvalidCastException, which the Catch below does not handle.
                            ' Template defaults are 80 and 20 for the first pair and 20 and 80 for
                            ' the second.
                            kousei_yokotag_width = CInt(node.Attributes.GetNamedItem("value").Value)
                        Case "yokotag_height"
                            kousei_yokotag_height = CInt(node.Attributes.GetNamedItem("value").Value)
                        Case "tatetag_width"
                            kousei_tatetag_width = CInt(node.Attributes.GetNamedItem("value").Value)
                        Case "tatetag_height"
                            kousei_tatetag_height = CInt(node.Attributes.GetNamedItem("value").Value)
                        Case "icon_width"
                            ' Template defaults are 48 by 48 for the icon, with gaps of 10 and 5.
                            kousei_icon_width = CInt(node.Attributes.GetNamedItem("value").Value)
                        Case "icon_height"
                            kousei_icon_height = CInt(node.Attributes.GetNamedItem("value").Value)
                        Case "icon_sukimaWidth"
                            kousei_icon_sukimaWidth = CInt(node.Attributes.GetNamedItem("value").Value)
                        Case "icon_sukimaHeight"
                            kousei_icon_sukimaHeight = CInt(node.Attributes.GetNamedItem("value").Value)
                        Case "last_used_tag"
                            TagsIndex = CInt(node.Attributes.GetNamedItem("value").Value)
                        Case Else
                            ' Every numbered key starts with an 18-character field name padded
                            ' with asterisks, so the first 18 characters pick the field. A key
                            ' shorter than 18 characters, such as an unknown plain key "abc",
                            ' makes Substring(0, 18) throw, and the program ends through the
                            ' Catch. A key of 18 or more characters that matches no case is
                            ' silently ignored.
                            Select Case node.Attributes.GetNamedItem("key").Value.Substring(0, 18)
                                Case "tag_image*********"
                                    ' Characters 18-19 hold the 1-based tag number, so
                                    ' "tag_image*********07" gives "07" and tag_index 6. Numbers
                                    ' 01 to 10 map onto slots 0 to kousei_maxtagsu. A key that
                                    ' matches the prefix but ends at 18 characters throws in
                                    ' Substring(18, 2) and is handled by the Catch.
                                    tag_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(18, 2)) - 1
                                    kousei_tag_image(tag_index) = node.Attributes.GetNamedItem("value").Value
                                Case "fontname**********"
                                    tag_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(18, 2)) - 1
                                    kousei_tag_fontname(tag_index) = node.Attributes.GetNamedItem("value").Value
                                Case "fontsize**********"
                                    tag_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(18, 2)) - 1
                                    ' CSng parses the text with the current culture's number
                                    ' format, so the template value 9.75 is read with that
                                    ' culture's decimal separator rules.
                                    kousei_tag_fontsize(tag_index) = CSng(node.Attributes.GetNamedItem("value").Value)
                                Case "fontstyle*********"
                                    tag_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(18, 2)) - 1
                                    ' The CInt result is converted into an element of a FontStyle
                                    ' array, so the file holds the enum's numeric value rather
                                    ' than a style name.
                                    kousei_tag_fontstyle(tag_index) = CInt(node.Attributes.GetNamedItem("value").Value)
                                Case "fontcolor*********"
                                    tag_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(18, 2)) - 1
                                    ' Kept as the raw semicolon-separated text; it is not split or
                                    ' validated here.
                                    kousei_tag_fontcolor(tag_index) = node.Attributes.GetNamedItem("value").Value
                                Case "tag_title*********"
                                    tag_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(18, 2)) - 1
                                    kousei_tag_title(tag_index) = node.Attributes.GetNamedItem("value").Value
                                    ' Three specific titles are recognised, and their presence and
                                    ' 0-based slot index are recorded on Launcher. These flags are
                                    ' only ever set to True here and never reset, so reading a
                                    ' document where such a title is gone leaves an earlier True
                                    ' in place.
                                    If kousei_tag_title(tag_index) = "FLASMMAKER" Then
                                        Launcher.flasmmakerTagUmu = True
                                        Launcher.flasmmakerTagIx = tag_index
                                    End If
                                    If kousei_tag_title(tag_index) = "ACCESSMAKER" Then
                                        Launcher.accessmakerTagUmu = True
                                        Launcher.accessmakerTagIx = tag_index
                                    End If
                                    If kousei_tag_title(tag_index) = "アイスワン" Then
                                        Launcher.ais1TagUmu = True
                                        Launcher.ais1TagIx = tag_index
                                    End If
                                    ' For a String, <> Nothing is False for both Nothing and "",
                                    ' so only non-empty titles count. Each one overwrites
                                    ' LastTagIx, which therefore ends as the slot of the last
                                    ' titled tag in document order. For example, with titles on
                                    ' tags 01, 03 and 04 in template order, LastTagIx ends as 3.
                                    ' With no titles at all it is not assigned here.
                                    If kousei_tag_title(tag_index) <> Nothing Then Launcher.LastTagIx = tag_index
                                Case "tag_programname***"
                                    tag_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(18, 2)) - 1
                                    ' Program keys carry two numbers: characters 18-19 give the
                                    ' tag and 20-21 give the icon, both 1-based.
                                    ' "tag_programname***0410" therefore gives tag_index 3 and
                                    ' icon_index 9. A key that ends after the tag number throws in
                                    ' Substring(20, 2) and goes to the Catch.
                                    icon_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(20, 2)) - 1
                                    kousei_tag_programname(tag_index, icon_index) = node.Attributes.GetNamedItem("value").Value
                                Case "tag_programid*****"
                                    tag_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(18, 2)) - 1
                                    icon_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(20, 2)) - 1
                                    kousei_tag_programid(tag_index, icon_index) = node.Attributes.GetNamedItem("value").Value
                                Case "tag_programicon***"
                                    tag_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(18, 2)) - 1
                                    icon_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(20, 2)) - 1
                                    ' The icon number stays a string. Both the template and
                                    ' TagNaiyouDelete use "0" as its empty value.
                                    kousei_tag_programicon(tag_index, icon_index) = node.Attributes.GetNamedItem("value").Value
                            End Select
                    End Select
                End If
            Next node
        Catch exc As ArgumentOutOfRangeException
            ' After the critical message box, End stops the whole application at once. No caller
            ' sees the partly loaded settings; everything read before the bad key is simply
            ' abandoned.
            MsgBox("構成ファイルの内容が不正です。", MsgBoxStyle.Critical)
            End
        End Try
    End Sub
    ''' <summary>
    ''' Writes the module variables back into the value attributes of the add elements already in
    ''' doc, using the same key layout as doc_to_hensu. It only updates existing elements and never
    ''' adds or removes any, so a setting whose key is absent from doc is not stored. The change is
    ''' made only in the in-memory doc. There is no Try block, so a key shorter than 18 characters
    ''' throws ArgumentOutOfRangeException to the caller instead of ending the program.
    ''' </summary>
    Public Sub hensu_to_doc()
        Dim tag_index As Integer
        Dim icon_index As Integer
        ' Same traversal as doc_to_hensu. The loop only assigns attribute values and never inserts
        ' or removes nodes, so the collection being enumerated keeps its shape.
        For Each node As XmlNode In doc("configuration")("appSettings")
            If node.Name = "add" Then
                Select Case node.Attributes.GetNamedItem("key").Value
                    Case "hyouji_ichi"
                        node.Attributes.GetNamedItem("value").Value = kousei_hyouji_ichi
                    Case "yori_houkou"
                        node.Attributes.GetNamedItem("value").Value = kousei_yori_houkou
                    Case "hyouji_houhou"
                        node.Attributes.GetNamedItem("value").Value = kousei_hyouji_houhou
                    Case "yokotag_width"
                        ' Integers are written back with CStr so that the next doc_to_hensu can
                        ' parse them again with CInt.
                        node.Attributes.GetNamedItem("value").Value = CStr(kousei_yokotag_width)
                    Case "yokotag_height"
                        node.Attributes.GetNamedItem("value").Value = CStr(kousei_yokotag_height)
                    Case "tatetag_width"
                        node.Attributes.GetNamedItem("value").Value = CStr(kousei_tatetag_width)
                    Case "tatetag_height"
                        node.Attributes.GetNamedItem("value").Value = CStr(kousei_tatetag_height)
                    Case "icon_width"
                        node.Attributes.GetNamedItem("value").Value = CStr(kousei_icon_width)
                    Case "icon_height"
                        node.Attributes.GetNamedItem("value").Value = CStr(kousei_icon_height)
                    Case "icon_sukimaWidth"
                        node.Attributes.GetNamedItem("value").Value = CStr(kousei_icon_sukimaWidth)
                    Case "icon_sukimaHeight"
                        node.Attributes.GetNamedItem("value").Value = CStr(kousei_icon_sukimaHeight)
                    Case "last_used_tag"
                        ' Stores TagsIndex exactly as held, matching how doc_to_hensu read it with
                        ' no offset.
                        node.Attributes.GetNamedItem("value").Value = CStr(TagsIndex)
                    Case Else
                        ' Same 18-character prefix dispatch as in doc_to_hensu. Numbered keys that
                        ' match no case are left untouched.
                        Select Case node.Attributes.GetNamedItem("key").Value.Substring(0, 18)
                            Case "tag_image*********"
                                tag_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(18, 2)) - 1
                                node.Attributes.GetNamedItem("value").Value = kousei_tag_image(tag_index)
                            Case "fontname**********"
                                tag_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(18, 2)) - 1
                                node.Attributes.GetNamedItem("value").Value = kousei_tag_fontname(tag_index)
                            Case "fontsize**********"
                                tag_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(18, 2)) - 1
                                ' CStr formats the Single with the current culture, the same
                                ' culture CSng uses when the value is read back.
                                node.Attributes.GetNamedItem("value").Value = CStr(kousei_tag_fontsize(tag_index))
                            Case "fontstyle*********"
                                tag_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(18, 2)) - 1
                                node.Attributes.GetNamedItem("value").Value = CStr(kousei_tag_fontstyle(tag_index))
                            Case "fontcolor*********"
                                tag_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(18, 2)) - 1
                                node.Attributes.GetNamedItem("value").Value = kousei_tag_fontcolor(tag_index)
                            Case "tag_title*********"
                                tag_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(18, 2)) - 1
                                ' Only the title text is written; the Launcher flags set while
                                ' reading are not touched.
                                node.Attributes.GetNamedItem("value").Value = kousei_tag_title(tag_index)
                            Case "tag_programname***"
                                tag_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(18, 2)) - 1
                                icon_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(20, 2)) - 1
                                ' The tag number comes from characters 18-19 and the icon number
                                ' from 20-21, so each of the 100 program slots in the template
                                ' maps to one array cell. For example, "tag_programid*****1001"
                                ' writes from kousei_tag_programid(9, 0).
                                node.Attributes.GetNamedItem("value").Value = kousei_tag_programname(tag_index, icon_index)
                            Case "tag_programid*****"
                                tag_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(18, 2)) - 1
                                icon_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(20, 2)) - 1
                                node.Attributes.GetNamedItem("value").Value = kousei_tag_programid(tag_index, icon_index)
                            Case "tag_programicon***"
                                tag_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(18, 2)) - 1
                                icon_index = CInt(node.Attributes.GetNamedItem("key").Value.Substring(20, 2)) - 1
                                node.Attributes.GetNamedItem("value").Value = kousei_tag_programicon(tag_index, icon_index)
                        End Select
                End Select
            End If
        Next node
    End Sub
    ''' <summary>
    ''' Copies every per-tag setting of slot Idoumoto into slot Idousaki: the six per-tag fields
    ''' and, for icon slots 0 through kousei_maxiconsu, the program name, ID, icon number and Icon.
    ''' The source slot is left unchanged, so the same content sits in both slots until one is
    ''' overwritten or cleared with TagNaiyouDelete. Icon is a class, so both slots then refer to
    ''' the same Icon objects rather than copies. Both indexes are 0-based and must lie within 0 to
    ''' kousei_maxtagsu. The Launcher special-title flags and indexes are not updated.
    ''' </summary>
    Public Sub TagNaiyouIdou(ByVal Idousaki As Integer, ByVal Idoumoto As Integer)
        kousei_tag_image(Idousaki) = kousei_tag_image(Idoumoto)
        kousei_tag_fontname(Idousaki) = kousei_tag_fontname(Idoumoto)
        kousei_tag_fontsize(Idousaki) = kousei_tag_fontsize(Idoumoto)
        kousei_tag_fontstyle(Idousaki) = kousei_tag_fontstyle(Idoumoto)
        kousei_tag_fontcolor(Idousaki) = kousei_tag_fontcolor(Idoumoto)
        kousei_tag_title(Idousaki) = kousei_tag_title(Idoumoto)
        Dim icon_index As Integer
        ' The upper bound is inclusive, so 0 To 9 covers all ten icon slots of the tag.
        For icon_index = 0 To kousei_maxiconsu
            kousei_tag_programname(Idousaki, icon_index) = kousei_tag_programname(Idoumoto, icon_index)
            kousei_tag_programid(Idousaki, icon_index) = kousei_tag_programid(Idoumoto, icon_index)
            kousei_tag_programicon(Idousaki, icon_index) = kousei_tag_programicon(Idoumoto, icon_index)
            IconImage(Idousaki, icon_index) = IconImage(Idoumoto, icon_index)
        Next
    End Sub
    ''' <summary>
    ''' Empties tag slot hDelIndex. The title and background image become Nothing. Every icon slot
    ''' loses its program name, ID and Icon, while its icon number goes back to "0". The font name,
    ''' size, style and color of the slot keep their previous values, and the Launcher flags are not
    ''' changed.
    ''' </summary>
    Public Sub TagNaiyouDelete(ByVal hDelIndex As Integer)
        Dim icon_index As Integer
        kousei_tag_title(hDelIndex) = Nothing
        kousei_tag_image(hDelIndex) = Nothing
        For icon_index = 0 To kousei_maxiconsu
            kousei_tag_programname(hDelIndex, icon_index) = Nothing
            kousei_tag_programid(hDelIndex, icon_index) = Nothing
            ' Uses "0" rather than Nothing, which matches the value the template gives an unused
            ' icon number.
            kousei_tag_programicon(hDelIndex, icon_index) = "0"
            IconImage(hDelIndex, icon_index) = Nothing
        Next icon_index
    End Sub
    '指定されたキーからレジストリの値を読み込む
    Public Function RegRead(ByVal hKey As String, ByVal hName As String) As String
        Dim RgKey As Microsoft.Win32.RegistryKey
        ' The False argument opens the key read-only. A missing key yields Nothing, and the
        ' function returns Nothing before GetValue or Close is reached.
        RgKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(hKey, False)
        If (RgKey Is Nothing) Then Return Nothing
        ' GetValue returns an Object, which is converted to String on assignment to the function
        ' result. A missing value name gives Nothing, and a numeric registry value becomes its
        ' text form.
        RegRead = RgKey.GetValue(hName)
        RgKey.Close()
    End Function

    'レジストリに値を書き込む
    Public Function RegWrite(ByVal hKey As String, ByVal hName As String, ByVal hValue As Integer) As Boolean
        ' Reports success as True and any exception as False, so callers must check the result to
        ' learn whether the write happened.
        Try
            Dim RgKey As Microsoft.Win32.RegistryKey
            ' CreateSubKey opens the key under HKEY_LOCAL_MACHINE with write access and creates it
            ' first if it does not exist. Writing to that hive can fail for lack of permission,
            ' which lands in the Catch.
            RgKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(hKey)
            ' SetValue with an Integer argument stores the value as a DWORD, which RegRead later
            ' returns as its decimal text.
            RgKey.SetValue(hName, hValue)
            RgKey.Close()
            RegWrite = True
        Catch ex As Exception
            RegWrite = False
        End Try
    End Function
    ''' <summary>
    ''' These are upper bounds, not counts. Arrays declared with them have indexes 0 to 9, which
    ''' gives ten tags and ten icons per tag and matches the two-digit numbers 01 to 10 in the key
    ''' names.
    ''' </summary>
    Public Const kousei_maxtagsu As Integer = 9
    Public Const kousei_maxiconsu As Integer = 9
    ''' <summary>
    ''' Initialised to "normal". No configuration key handled in this module maps to it, so it is
    ''' neither loaded from nor saved to doc.
    ''' </summary>
    Public kousei_kidou_mode As String = "normal"
    ''' <summary>
    ''' Filled verbatim from hyouji_ichi, yori_houkou and hyouji_houhou, and written back unchanged
    ''' by hensu_to_doc.
    ''' </summary>
    Public kousei_hyouji_ichi As String
    Public kousei_yori_houkou As String
    Public kousei_hyouji_houhou As String
    ''' <summary>
    ''' These four sizes are each loaded through CInt and saved through CStr. Their template values
    ''' are 80, 20, 20 and 80 in declaration order.
    ''' </summary>
    Public kousei_yokotag_width As Integer
    Public kousei_yokotag_height As Integer
    Public kousei_tatetag_width As Integer
    Public kousei_tatetag_height As Integer
    ''' <summary>
    ''' Template values are 48 for both icon dimensions, 5 for sukimaHeight and 10 for sukimaWidth.
    ''' </summary>
    Public kousei_icon_width As Integer
    Public kousei_icon_height As Integer
    Public kousei_icon_sukimaHeight As Integer
    Public kousei_icon_sukimaWidth As Integer
    ''' <summary>
    ''' Each per-tag array is indexed by the key's two-digit tag number minus one, so key number 01
    ''' fills slot 0 and 10 fills slot 9.
    ''' </summary>
    Public kousei_tag_image(kousei_maxtagsu) As String 'タグの背景画像
    Public kousei_tag_fontname(kousei_maxtagsu) As String 'タグのキャプション用フォント名
    Public kousei_tag_fontsize(kousei_maxtagsu) As Single 'タグのキャプション用フォントのサイズ
    Public kousei_tag_fontstyle(kousei_maxtagsu) As FontStyle 'タグのキャプション用フォントのスタイル
    Public kousei_tag_fontcolor(kousei_maxtagsu) As String 'タグのキャプション用フォント色 アルファ;赤;緑;青(byte指定)
    Public kousei_tag_title(kousei_maxtagsu) As String 'タグのキャプション
    ''' <summary>
    ''' Indexed (tag, icon), both 0-based, from the two number pairs at the end of the key. For
    ''' example, the suffix 0305 addresses cell (2, 4).
    ''' </summary>
    Public kousei_tag_programname(kousei_maxtagsu, kousei_maxiconsu) As String 'アイコン１つごとの起動prgファイルパス
    Public kousei_tag_programid(kousei_maxtagsu, kousei_maxiconsu) As String 'アイコン１つごとの起動ID
    Public kousei_tag_programicon(kousei_maxtagsu, kousei_maxiconsu) As String 'アイコン１つごとの起動prgファイルから読み込むアイコン番号

    ''' <summary>
    ''' Lines of a complete configuration document with a default for every key that doc_to_hensu
    ''' and hensu_to_doc recognise: the thirteen global settings, then image and font settings for
    ''' tags 01-10, then each tag's title followed by its ten program name, ID and icon triples.
    ''' Every numbered key is at least 20 characters, or 22 for program keys, so the Substring calls
    ''' in both routines have enough text. All titles, images, program names and IDs are empty and
    ''' every icon number is "0". Reading these values therefore sets no special-title flag and
    ''' leaves LastTagIx unassigned.
    ''' </summary>
    Public KaranoNaiyo() As String = _
     {"<?xml version=""1.0"" encoding=""utf-8""?>", _
     "<configuration>", _
     "  <appSettings>", _
     "    <add key=""hyouji_ichi"" value=""T"" />", _
     "    <add key=""yori_houkou"" value=""center"" />", _
     "    <add key=""hyouji_houhou"" value=""temae"" />", _
     "    <add key=""yokotag_width"" value=""80"" />", _
     "    <add key=""yokotag_height"" value=""20"" />", _
     "    <add key=""tatetag_width"" value=""20"" />", _
     "    <add key=""tatetag_height"" value=""80"" />", _
     "    <add key=""icon_width"" value=""48"" />", _
     "    <add key=""icon_height"" value=""48"" />", _
     "    <add key=""icon_sukimaWidth"" value=""10"" />", _
     "    <add key=""icon_sukimaHeight"" value=""5"" />", _
     "    <add key=""last_used_tag"" value=""0"" />", _
     "    <add key=""tag_image*********01"" value="""" />", _
     "    <add key=""fontname**********01"" value=""ＭＳ ゴシック"" />", _
     "    <add key=""fontsize**********01"" value=""9.75"" />", _
     "    <add key=""fontstyle*********01"" value=""1"" />", _
     "    <add key=""fontcolor*********01"" value=""255;255;255;255"" />", _
     "    <add key=""tag_image*********02"" value="""" />", _
     "    <add key=""fontname**********02"" value=""ＭＳ ゴシック"" />", _
     "    <add key=""fontsize**********02"" value=""9.75"" />", _
     "    <add key=""fontstyle*********02"" value=""1"" />", _
     "    <add key=""fontcolor*********02"" value=""255;255;255;255"" />", _
     "    <add key=""tag_image*********03"" value="""" />", _
     "    <add key=""fontname**********03"" value=""ＭＳ ゴシック"" />", _
     "    <add key=""fontsize**********03"" value=""9.75"" />", _
     "    <add key=""fontstyle*********03"" value=""1"" />", _
     "    <add key=""fontcolor*********03"" value=""255;255;255;255"" />", _
     "    <add key=""tag_image*********04"" value="""" />", _
     "    <add key=""fontname**********04"" value=""ＭＳ ゴシック"" />", _
     "    <add key=""fontsize**********04"" value=""9.75"" />", _
     "    <add key=""fontstyle*********04"" value=""1"" />", _
     "    <add key=""fontcolor*********04"" value=""255;255;255;255"" />", _
     "    <add key=""tag_image*********05"" value="""" />", _
     "    <add key=""fontname**********05"" value=""ＭＳ ゴシック"" />", _
     "    <add key=""fontsize**********05"" value=""9.75"" />", _
     "    <add key=""fontstyle*********05"" value=""1"" />", _
     "    <add key=""fontcolor*********05"" value=""255;255;255;255"" />", _
     "    <add key=""tag_image*********06"" value="""" />", _
     "    <add key=""fontname**********06"" value=""ＭＳ ゴシック"" />", _
     "    <add key=""fontsize**********06"" value=""9.75"" />", _
     "    <add key=""fontstyle*********06"" value=""1"" />", _
     "    <add key=""fontcolor*********06"" value=""255;255;255;255"" />", _
     "    <add key=""tag_image*********07"" value="""" />", _
     "    <add key=""fontname**********07"" value=""ＭＳ ゴシック"" />", _
     "    <add key=""fontsize**********07"" value=""9.75"" />", _
     "    <add key=""fontstyle*********07"" value=""1"" />", _
     "    <add key=""fontcolor*********07"" value=""255;255;255;255"" />", _
     "    <add key=""tag_image*********08"" value="""" />", _
     "    <add key=""fontname**********08"" value=""ＭＳ ゴシック"" />", _
     "    <add key=""fontsize**********08"" value=""9.75"" />", _
     "    <add key=""fontstyle*********08"" value=""1"" />", _
     "    <add key=""fontcolor*********08"" value=""255;255;255;255"" />", _
     "    <add key=""tag_image*********09"" value="""" />", _
     "    <add key=""fontname**********09"" value=""ＭＳ ゴシック"" />", _
     "    <add key=""fontsize**********09"" value=""9.75"" />", _
     "    <add key=""fontstyle*********09"" value=""1"" />", _
     "    <add key=""fontcolor*********09"" value=""255;255;255;255"" />", _
     "    <add key=""tag_image*********10"" value="""" />", _
     "    <add key=""fontname**********10"" value=""ＭＳ ゴシック"" />", _
     "    <add key=""fontsize**********10"" value=""9.75"" />", _
     "    <add key=""fontstyle*********10"" value=""1"" />", _
     "    <add key=""fontcolor*********10"" value=""255;255;255;255"" />", _
     "    <add key=""tag_title*********01"" value="""" />", _
     "    <add key=""tag_programname***0101"" value="""" />", _
     "    <add key=""tag_programid*****0101"" value="""" />", _
     "    <add key=""tag_programicon***0101"" value=""0"" />", _
     "    <add key=""tag_programname***0102"" value="""" />", _
     "    <add key=""tag_programid*****0102"" value="""" />", _
     "    <add key=""tag_programicon***0102"" value=""0"" />", _
     "    <add key=""tag_programname***0103"" value="""" />", _
     "    <add key=""tag_programid*****0103"" value="""" />", _
     "    <add key=""tag_programicon***0103"" value=""0"" />", _
     "    <add key=""tag_programname***0104"" value="""" />", _
     "    <add key=""tag_programid*****0104"" value="""" />", _
     "    <add key=""tag_programicon***0104"" value=""0"" />", _
     "    <add key=""tag_programname***0105"" value="""" />", _
     "    <add key=""tag_programid*****0105"" value="""" />", _
     "    <add key=""tag_programicon***0105"" value=""0"" />", _
     "    <add key=""tag_programname***0106"" value="""" />", _
     "    <add key=""tag_programid*****0106"" value="""" />", _
     "    <add key=""tag_programicon***0106"" value=""0"" />", _
     "    <add key=""tag_programname***0107"" value="""" />", _
     "    <add key=""tag_programid*****0107"" value="""" />", _
     "    <add key=""tag_programicon***0107"" value=""0"" />", _
     "    <add key=""tag_programname***0108"" value="""" />", _
     "    <add key=""tag_programid*****0108"" value="""" />", _
     "    <add key=""tag_programicon***0108"" value=""0"" />", _
     "    <add key=""tag_programname***0109"" value="""" />", _
     "    <add key=""tag_programid*****0109"" value="""" />", _
     "    <add key=""tag_programicon***0109"" value=""0"" />", _
     "    <add key=""tag_programname***0110"" value="""" />", _
     "    <add key=""tag_programid*****0110"" value="""" />", _
     "    <add key=""tag_programicon***0110"" value=""0"" />", _
     "    <add key=""tag_title*********02"" value="""" />", _
     "    <add key=""tag_programname***0201"" value="""" />", _
     "    <add key=""tag_programid*****0201"" value="""" />", _
     "    <add key=""tag_programicon***0201"" value=""0"" />", _
     "    <add key=""tag_programname***0202"" value="""" />", _
     "    <add key=""tag_programid*****0202"" value="""" />", _
     "    <add key=""tag_programicon***0202"" value=""0"" />", _
     "    <add key=""tag_programname***0203"" value="""" />", _
     "    <add key=""tag_programid*****0203"" value="""" />", _
     "    <add key=""tag_programicon***0203"" value=""0"" />", _
     "    <add key=""tag_programname***0204"" value="""" />", _
     "    <add key=""tag_programid*****0204"" value="""" />", _
     "    <add key=""tag_programicon***0204"" value=""0"" />", _
     "    <add key=""tag_programname***0205"" value="""" />", _
     "    <add key=""tag_programid*****0205"" value="""" />", _
     "    <add key=""tag_programicon***0205"" value=""0"" />", _
     "    <add key=""tag_programname***0206"" value="""" />", _
     "    <add key=""tag_programid*****0206"" value="""" />", _
     "    <add key=""tag_programicon***0206"" value=""0"" />", _
     "    <add key=""tag_programname***0207"" value="""" />", _
     "    <add key=""tag_programid*****0207"" value="""" />", _
     "    <add key=""tag_programicon***0207"" value=""0"" />", _
     "    <add key=""tag_programname***0208"" value="""" />", _
     "    <add key=""tag_programid*****0208"" value="""" />", _
     "    <add key=""tag_programicon***0208"" value=""0"" />", _
     "    <add key=""tag_programname***0209"" value="""" />", _
     "    <add key=""tag_programid*****0209"" value="""" />", _
     "    <add key=""tag_programicon***0209"" value=""0"" />", _
     "    <add key=""tag_programname***0210"" value="""" />", _
     "    <add key=""tag_programid*****0210"" value="""" />", _
     "    <add key=""tag_programicon***0210"" value=""0"" />", _
     "    <add key=""tag_title*********03"" value="""" />", _
     "    <add key=""tag_programname***0301"" value="""" />", _
     "    <add key=""tag_programid*****0301"" value="""" />", _
     "    <add key=""tag_programicon***0301"" value=""0"" />", _
     "    <add key=""tag_programname***0302"" value="""" />", _
     "    <add key=""tag_programid*****0302"" value="""" />", _
     "    <add key=""tag_programicon***0302"" value=""0"" />", _
     "    <add key=""tag_programname***0303"" value="""" />", _
     "    <add key=""tag_programid*****0303"" value="""" />", _
     "    <add key=""tag_programicon***0303"" value=""0"" />", _
     "    <add key=""tag_programname***0304"" value="""" />", _
     "    <add key=""tag_programid*****0304"" value="""" />", _
     "    <add key=""tag_programicon***0304"" value=""0"" />", _
     "    <add key=""tag_programname***0305"" value="""" />", _
     "    <add key=""tag_programid*****0305"" value="""" />", _
     "    <add key=""tag_programicon***0305"" value=""0"" />", _
     "    <add key=""tag_programname***0306"" value="""" />", _
     "    <add key=""tag_programid*****0306"" value="""" />", _
     "    <add key=""tag_programicon***0306"" value=""0"" />", _
     "    <add key=""tag_programname***0307"" value="""" />", _
     "    <add key=""tag_programid*****0307"" value="""" />", _
     "    <add key=""tag_programicon***0307"" value=""0"" />", _
     "    <add key=""tag_programname***0308"" value="""" />", _
     "    <add key=""tag_programid*****0308"" value="""" />", _
     "    <add key=""tag_programicon***0308"" value=""0"" />", _
     "    <add key=""tag_programname***0309"" value="""" />", _
     "    <add key=""tag_programid*****0309"" value="""" />", _
     "    <add key=""tag_programicon***0309"" value=""0"" />", _
     "    <add key=""tag_programname***0310"" value="""" />", _
     "    <add key=""tag_programid*****0310"" value="""" />", _
     "    <add key=""tag_programicon***0310"" value=""0"" />", _
     "    <add key=""tag_title*********04"" value="""" />", _
     "    <add key=""tag_programname***0401"" value="""" />", _
     "    <add key=""tag_programid*****0401"" value="""" />", _
     "    <add key=""tag_programicon***0401"" value=""0"" />", _
     "    <add key=""tag_programname***0402"" value="""" />", _
     "    <add key=""tag_programid*****0402"" value="""" />", _
     "    <add key=""tag_programicon***0402"" value=""0"" />", _
     "    <add key=""tag_programname***0403"" value="""" />", _
     "    <add key=""tag_programid*****0403"" value="""" />", _
     "    <add key=""tag_programicon***0403"" value=""0"" />", _
     "    <add key=""tag_programname***0404"" value="""" />", _
     "    <add key=""tag_programid*****0404"" value="""" />", _
     "    <add key=""tag_programicon***0404"" value=""0"" />", _
     "    <add key=""tag_programname***0405"" value="""" />", _
     "    <add key=""tag_programid*****0405"" value="""" />", _
     "    <add key=""tag_programicon***0405"" value=""0"" />", _
     "    <add key=""tag_programname***0406"" value="""" />", _
     "    <add key=""tag_programid*****0406"" value="""" />", _
     "    <add key=""tag_programicon***0406"" value=""0"" />", _
     "    <add key=""tag_programname***0407"" value="""" />", _
     "    <add key=""tag_programid*****0407"" value="""" />", _
     "    <add key=""tag_programicon***0407"" value=""0"" />", _
     "    <add key=""tag_programname***0408"" value="""" />", _
     "    <add key=""tag_programid*****0408"" value="""" />", _
     "    <add key=""tag_programicon***0408"" value=""0"" />", _
     "    <add key=""tag_programname***0409"" value="""" />", _
     "    <add key=""tag_programid*****0409"" value="""" />", _
     "    <add key=""tag_programicon***0409"" value=""0"" />", _
     "    <add key=""tag_programname***0410"" value="""" />", _
     "    <add key=""tag_programid*****0410"" value="""" />", _
     "    <add key=""tag_programicon***0410"" value=""0"" />", _
     "    <add key=""tag_title*********05"" value="""" />", _
     "    <add key=""tag_programname***0501"" value="""" />", _
     "    <add key=""tag_programid*****0501"" value="""" />", _
     "    <add key=""tag_programicon***0501"" value=""0"" />", _
     "    <add key=""tag_programname***0502"" value="""" />", _
     "    <add key=""tag_programid*****0502"" value="""" />", _
     "    <add key=""tag_programicon***0502"" value=""0"" />", _
     "    <add key=""tag_programname***0503"" value="""" />", _
     "    <add key=""tag_programid*****0503"" value="""" />", _
     "    <add key=""tag_programicon***0503"" value=""0"" />", _
     "    <add key=""tag_programname***0504"" value="""" />", _
     "    <add key=""tag_programid*****0504"" value="""" />", _
     "    <add key=""tag_programicon***0504"" value=""0"" />", _
     "    <add key=""tag_programname***0505"" value="""" />", _
     "    <add key=""tag_programid*****0505"" value="""" />", _
     "    <add key=""tag_programicon***0505"" value=""0"" />", _
     "    <add key=""tag_programname***0506"" value="""" />", _
     "    <add key=""tag_programid*****0506"" value="""" />", _
     "    <add key=""tag_programicon***0506"" value=""0"" />", _
     "    <add key=""tag_programname***0507"" value="""" />", _
     "    <add key=""tag_programid*****0507"" value="""" />", _
     "    <add key=""tag_programicon***0507"" value=""0"" />", _
     "    <add key=""tag_programname***0508"" value="""" />", _
     "    <add key=""tag_programid*****0508"" value="""" />", _
     "    <add key=""tag_programicon***0508"" value=""0"" />", _
     "    <add key=""tag_programname***0509"" value="""" />", _
     "    <add key=""tag_programid*****0509"" value="""" />", _
     "    <add key=""tag_programicon***0509"" value=""0"" />", _
     "    <add key=""tag_programname***0510"" value="""" />", _
     "    <add key=""tag_programid*****0510"" value="""" />", _
     "    <add key=""tag_programicon***0510"" value=""0"" />", _
     "    <add key=""tag_title*********06"" value="""" />", _
     "    <add key=""tag_programname***0601"" value="""" />", _
     "    <add key=""tag_programid*****0601"" value="""" />", _
     "    <add key=""tag_programicon***0601"" value=""0"" />", _
     "    <add key=""tag_programname***0602"" value="""" />", _
     "    <add key=""tag_programid*****0602"" value="""" />", _
     "    <add key=""tag_programicon***0602"" value=""0"" />", _
     "    <add key=""tag_programname***0603"" value="""" />", _
     "    <add key=""tag_programid*****0603"" value="""" />", _
     "    <add key=""tag_programicon***0603"" value=""0"" />", _
     "    <add key=""tag_programname***0604"" value="""" />", _
     "    <add key=""tag_programid*****0604"" value="""" />", _
     "    <add key=""tag_programicon***0604"" value=""0"" />", _
     "    <add key=""tag_programname***0605"" value="""" />", _
     "    <add key=""tag_programid*****0605"" value="""" />", _
     "    <add key=""tag_programicon***0605"" value=""0"" />", _
     "    <add key=""tag_programname***0606"" value="""" />", _
     "    <add key=""tag_programid*****0606"" value="""" />", _
     "    <add key=""tag_programicon***0606"" value=""0"" />", _
     "    <add key=""tag_programname***0607"" value="""" />", _
     "    <add key=""tag_programid*****0607"" value="""" />", _
     "    <add key=""tag_programicon***0607"" value=""0"" />", _
     "    <add key=""tag_programname***0608"" value="""" />", _
     "    <add key=""tag_programid*****0608"" value="""" />", _
     "    <add key=""tag_programicon***0608"" value=""0"" />", _
     "    <add key=""tag_programname***0609"" value="""" />", _
     "    <add key=""tag_programid*****0609"" value="""" />", _
     "    <add key=""tag_programicon***0609"" value=""0"" />", _
     "    <add key=""tag_programname***0610"" value="""" />", _
     "    <add key=""tag_programid*****0610"" value="""" />", _
     "    <add key=""tag_programicon***0610"" value=""0"" />", _
     "    <add key=""tag_title*********07"" value="""" />", _
     "    <add key=""tag_programname***0701"" value="""" />", _
     "    <add key=""tag_programid*****0701"" value="""" />", _
     "    <add key=""tag_programicon***0701"" value=""0"" />", _
     "    <add key=""tag_programname***0702"" value="""" />", _
     "    <add key=""tag_programid*****0702"" value="""" />", _
     "    <add key=""tag_programicon***0702"" value=""0"" />", _
     "    <add key=""tag_programname***0703"" value="""" />", _
     "    <add key=""tag_programid*****0703"" value="""" />", _
     "    <add key=""tag_programicon***0703"" value=""0"" />", _
     "    <add key=""tag_programname***0704"" value="""" />", _
     "    <add key=""tag_programid*****0704"" value="""" />", _
     "    <add key=""tag_programicon***0704"" value=""0"" />", _
     "    <add key=""tag_programname***0705"" value="""" />", _
     "    <add key=""tag_programid*****0705"" value="""" />", _
     "    <add key=""tag_programicon***0705"" value=""0"" />", _
     "    <add key=""tag_programname***0706"" value="""" />", _
     "    <add key=""tag_programid*****0706"" value="""" />", _
     "    <add key=""tag_programicon***0706"" value=""0"" />", _
     "    <add key=""tag_programname***0707"" value="""" />", _
     "    <add key=""tag_programid*****0707"" value="""" />", _
     "    <add key=""tag_programicon***0707"" value=""0"" />", _
     "    <add key=""tag_programname***0708"" value="""" />", _
     "    <add key=""tag_programid*****0708"" value="""" />", _
     "    <add key=""tag_programicon***0708"" value=""0"" />", _
     "    <add key=""tag_programname***0709"" value="""" />", _
     "    <add key=""tag_programid*****0709"" value="""" />", _
     "    <add key=""tag_programicon***0709"" value=""0"" />", _
     "    <add key=""tag_programname***0710"" value="""" />", _
     "    <add key=""tag_programid*****0710"" value="""" />", _
     "    <add key=""tag_programicon***0710"" value=""0"" />", _
     "    <add key=""tag_title*********08"" value="""" />", _
     "    <add key=""tag_programname***0801"" value="""" />", _
     "    <add key=""tag_programid*****0801"" value="""" />", _
     "    <add key=""tag_programicon***0801"" value=""0"" />", _
     "    <add key=""tag_programname***0802"" value="""" />", _
     "    <add key=""tag_programid*****0802"" value="""" />", _
     "    <add key=""tag_programicon***0802"" value=""0"" />", _
     "    <add key=""tag_programname***0803"" value="""" />", _
     "    <add key=""tag_programid*****0803"" value="""" />", _
     "    <add key=""tag_programicon***0803"" value=""0"" />", _
     "    <add key=""tag_programname***0804"" value="""" />", _
     "    <add key=""tag_programid*****0804"" value="""" />", _
     "    <add key=""tag_programicon***0804"" value=""0"" />", _
     "    <add key=""tag_programname***0805"" value="""" />", _
     "    <add key=""tag_programid*****0805"" value="""" />", _
     "    <add key=""tag_programicon***0805"" value=""0"" />", _
     "    <add key=""tag_programname***0806"" value="""" />", _
     "    <add key=""tag_programid*****0806"" value="""" />", _
     "    <add key=""tag_programicon***0806"" value=""0"" />", _
     "    <add key=""tag_programname***0807"" value="""" />", _
     "    <add key=""tag_programid*****0807"" value="""" />", _
     "    <add key=""tag_programicon***0807"" value=""0"" />", _
     "    <add key=""tag_programname***0808"" value="""" />", _
     "    <add key=""tag_programid*****0808"" value="""" />", _
     "    <add key=""tag_programicon***0808"" value=""0"" />", _
     "    <add key=""tag_programname***0809"" value="""" />", _
     "    <add key=""tag_programid*****0809"" value="""" />", _
     "    <add key=""tag_programicon***0809"" value=""0"" />", _
     "    <add key=""tag_programname***0810"" value="""" />", _
     "    <add key=""tag_programid*****0810"" value="""" />", _
     "    <add key=""tag_programicon***0810"" value=""0"" />", _
     "    <add key=""tag_title*********09"" value="""" />", _
     "    <add key=""tag_programname***0901"" value="""" />", _
     "    <add key=""tag_programid*****0901"" value="""" />", _
     "    <add key=""tag_programicon***0901"" value=""0"" />", _
     "    <add key=""tag_programname***0902"" value="""" />", _
     "    <add key=""tag_programid*****0902"" value="""" />", _
     "    <add key=""tag_programicon***0902"" value=""0"" />", _
     "    <add key=""tag_programname***0903"" value="""" />", _
     "    <add key=""tag_programid*****0903"" value="""" />", _
     "    <add key=""tag_programicon***0903"" value=""0"" />", _
     "    <add key=""tag_programname***0904"" value="""" />", _
     "    <add key=""tag_programid*****0904"" value="""" />", _
     "    <add key=""tag_programicon***0904"" value=""0"" />", _
     "    <add key=""tag_programname***0905"" value="""" />", _
     "    <add key=""tag_programid*****0905"" value="""" />", _
     "    <add key=""tag_programicon***0905"" value=""0"" />", _
     "    <add key=""tag_programname***0906"" value="""" />", _
     "    <add key=""tag_programid*****0906"" value="""" />", _
     "    <add key=""tag_programicon***0906"" value=""0"" />", _
     "    <add key=""tag_programname***0907"" value="""" />", _
     "    <add key=""tag_programid*****0907"" value="""" />", _
     "    <add key=""tag_programicon***0907"" value=""0"" />", _
     "    <add key=""tag_programname***0908"" value="""" />", _
     "    <add key=""tag_programid*****0908"" value="""" />", _
     "    <add key=""tag_programicon***0908"" value=""0"" />", _
     "    <add key=""tag_programname***0909"" value="""" />", _
     "    <add key=""tag_programid*****0909"" value="""" />", _
     "    <add key=""tag_programicon***0909"" value=""0"" />", _
     "    <add key=""tag_programname***0910"" value="""" />", _
     "    <add key=""tag_programid*****0910"" value="""" />", _
     "    <add key=""tag_programicon***0910"" value=""0"" />", _
     "    <add key=""tag_title*********10"" value="""" />", _
     "    <add key=""tag_programname***1001"" value="""" />", _
     "    <add key=""tag_programid*****1001"" value="""" />", _
     "    <add key=""tag_programicon***1001"" value=""0"" />", _
     "    <add key=""tag_programname***1002"" value="""" />", _
     "    <add key=""tag_programid*****1002"" value="""" />", _
     "    <add key=""tag_programicon***1002"" value=""0"" />", _
     "    <add key=""tag_programname***1003"" value="""" />", _
     "    <add key=""tag_programid*****1003"" value="""" />", _
     "    <add key=""tag_programicon***1003"" value=""0"" />", _
     "    <add key=""tag_programname***1004"" value="""" />", _
     "    <add key=""tag_programid*****1004"" value="""" />", _
     "    <add key=""tag_programicon***1004"" value=""0"" />", _
     "    <add key=""tag_programname***1005"" value="""" />", _
     "    <add key=""tag_programid*****1005"" value="""" />", _
     "    <add key=""tag_programicon***1005"" value=""0"" />", _
     "    <add key=""tag_programname***1006"" value="""" />", _
     "    <add key=""tag_programid*****1006"" value="""" />", _
     "    <add key=""tag_programicon***1006"" value=""0"" />", _
     "    <add key=""tag_programname***1007"" value="""" />", _
     "    <add key=""tag_programid*****1007"" value="""" />", _
     "    <add key=""tag_programicon***1007"" value=""0"" />", _
     "    <add key=""tag_programname***1008"" value="""" />", _
     "    <add key=""tag_programid*****1008"" value="""" />", _
     "    <add key=""tag_programicon***1008"" value=""0"" />", _
     "    <add key=""tag_programname***1009"" value="""" />", _
     "    <add key=""tag_programid*****1009"" value="""" />", _
     "    <add key=""tag_programicon***1009"" value=""0"" />", _
     "    <add key=""tag_programname***1010"" value="""" />", _
     "    <add key=""tag_programid*****1010"" value="""" />", _
     "    <add key=""tag_programicon***1010"" value=""0"" />", _
     "  </appSettings>", _
     "</configuration>"}
End Module
