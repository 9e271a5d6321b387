' Provides the abstract base for a question that runs inside an Office window, together with
' shared string, registry and VBA helpers and nested classes that set aside and later bring back
' files, folders and registry values. A caller first calls Initialize to bind the form, window,
' study folder path, question record and mode flags, and that call ends by running the _Initialise
' hook. The open, load, timer, close and project hooks do nothing here and are left for subclasses
' to fill. SetMark asks the subclass's Mark for an outcome and stores it on the question record.
' The file and folder escape classes keep their backups in a shared tmp folder and a tmp.xml
' record under the history folder, so a backup and its restore can happen in separate calls.
Imports System.Text.RegularExpressions
Imports MOS2016.clsCommon


''' <summary>
''' The base itself calls only two overridables: _Initialise from Initialize and Mark from SetMark;
''' every other hook runs only when outside code calls it.
''' </summary>
Public MustInherit Class clsOfficeQuest

    Protected _Form As velrovikExam
    Protected _App As clsOfficeWindow
    Private _StudyCurrentFolderPath As String

    Protected _ExamQuest As clsExamQuest
    ''' <summary>
    ''' Chooses in SetMark whether the outcome goes to Result or ReviewResult, and whether the
    ''' timeout flag is written at all.
    ''' </summary>
    Protected _IsReview As Boolean
    Protected _IsSeparate As Boolean

    Public ReadOnly Property StudyCurrentFolderPath As String
        Get
            Return _StudyCurrentFolderPath
        End Get
    End Property

    ''' <summary>
    ''' All arguments are stored as given with no checks, so a Nothing question record only fails
    ''' later, when SetMark uses it.
    ''' </summary>
    Public Sub Initialize(ByVal form As velrovikExam, ByVal app As clsOfficeWindow, ByVal studyFolderPath As String, ByVal examQuest As clsExamQuest, ByVal isReview As Boolean, ByVal isSeparate As Boolean)
        _Form = form
        _App = app
        _StudyCurrentFolderPath = studyFolderPath
        _ExamQuest = examQuest
        _IsReview = isReview
        _IsSeparate = isSeparate
        ' Runs after every field is assigned, so an override can read _Form, _App, _ExamQuest and
        ' the flags.
        _Initialise()
    End Sub

    Public Overridable Sub Save()
    End Sub

    Protected Overridable Sub _Initialise()
    End Sub
    Public Overridable Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
    End Sub
    Public Overridable Sub AfterOpen(Optional ByVal isRestore As Boolean = False)
    End Sub
    Public Overridable Sub AfterLoad(Optional ByVal isRestore As Boolean = False)
    End Sub

    Public Overridable Sub TimerTick()
    End Sub

    Public Overridable Sub BeforeClose()
    End Sub
    Public Overridable Sub AfterClose()
    End Sub

    Public Overridable Sub BeforeProject()
    End Sub
    Public Overridable Sub AfterProject()
    End Sub

    ''' <summary>
    ''' In normal mode both IsTimeOut and Result are written; in review mode IsTimeOut is left
    ''' untouched and only ReviewResult changes. Mark is called once per SetMark.
    ''' </summary>
    Public Overridable Sub SetMark(ByVal isTimeOut As Boolean)
        If (Not _IsReview) Then
            _ExamQuest.IsTimeOut = isTimeOut
        End If

        If (Not _IsReview) Then
            _ExamQuest.Result = clsResult.CResult(Mark())
        Else
            _ExamQuest.ReviewResult = clsResult.CResult(Mark())
        End If
    End Sub

    ''' <summary>
    ''' The default gives False, so a subclass that does not override Mark always yields a failing
    ''' outcome.
    ''' </summary>
    Protected Overridable Function Mark() As Boolean
        Return False
    End Function

#Region "2013 共通関数"

    ''' <summary>
    ''' 2つの文字列比較用関数。
    ''' </summary>
    ''' <param name="str1">文字列1</param>
    ''' <param name="str2">文字列2</param>
    ''' <returns>一致する場合True</returns>
    ''' <remarks></remarks>
    Public Shared Function CompStr(ByVal str1 As String, ByVal str2 As String) As Boolean
        ' Both sides go through _NormalizeStr first, so line breaks, tabs and spaces of either
        ' width are ignored. For example, "A B" followed by a line break matches "AB", because
        ' both become the same wide "ＡＢ".
        CompStr = 0 = StrComp(_NormalizeStr(str1), _NormalizeStr(str2))
    End Function
    Public Shared Function IsInnerStr(ByVal baseString As String, ByVal innerString As String) As Boolean
        ' Both sides are normalised before the search, and an inner string that normalises to
        ' empty gives index 0, so the result is True.
        IsInnerStr = (_NormalizeStr(baseString).IndexOf(_NormalizeStr(innerString)) >= 0)
    End Function

    ''' <summary>
    ''' 2つの文字列比較用関数。
    ''' </summary>
    ''' <param name="str1">文字列1</param>
    ''' <param name="str2">文字列2</param>
    ''' <returns>一致する場合True</returns>
    ''' <remarks></remarks>
    Public Shared Function BeginWith(ByVal str1 As String, ByVal str2 As String) As Boolean
        ' Two empty strings count as equal, while exactly one empty string never matches.
        If str1.Length = 0 And str2.Length = 0 Then
            Return True
        End If

        If str1.Length = 0 Or str2.Length = 0 Then
            Return False
        End If

        ' The longer string is cut to the length of the shorter one, so the check holds if either
        ' string starts with the other. "ABCDEF" with "ABC" compares "ABC" to "ABC" and gives
        ' True, and "AB" with "ABC" compares "AB" to "AB". The cut uses raw lengths, taken before
        ' normalisation.
        If str1.Length > str2.Length Then
            Return clsOfficeQuest.CompStr(str1.Substring(0, str2.Length), str2)
        Else
            Return clsOfficeQuest.CompStr(str1, str2.Substring(0, str1.Length))
        End If
    End Function

    ''' <summary>
    ''' 2つのドキュメントパスの比較用関数。
    ''' ※クライアント名、ドキュメント名の元で採点する場合に比較するのご利用ください。
    ''' </summary>
    ''' <param name="str1">パス1</param>
    ''' <param name="str2">パス2</param>
    ''' <returns>一致する場合True</returns>
    ''' <remarks></remarks>
    Public Shared Function CompPathName(ByVal str1 As String, ByVal str2 As String) As Boolean
        ' Same as CompStr but normalised through _NormalizeStrUC, which also upper-cases, so
        ' "c:\Doc" and "C:\DOC" match.
        CompPathName = 0 = StrComp(_NormalizeStrUC(str1), _NormalizeStrUC(str2))
    End Function

    Public Shared Function TrimStr(ByVal value As String) As String
        ' Strips only leading and trailing runs of these characters: CR, LF, tab, VT, backspace,
        ' BEL, apostrophe, double quote, space, ideographic space and one further character. Inner
        ' characters stay as they are.
        Dim trimChars As Char() = New Char() {ChrW(Keys.Return), ChrW(&HA), ChrW(Keys.Tab), ChrW(&HB), ChrW(Keys.Back), ChrW(&H7), ChrW(&H27), ChrW(&H22), ChrW(Keys.Space), ChrW(&H3000), Chr(-32409)}
        TrimStr = value.Trim(trimChars)
    End Function

    ''' <summary>
    ''' クリップアートの検索履歴取得用関数
    ''' </summary>
    ''' <returns>文字列</returns>
    ''' <remarks></remarks>
    Public Shared Function GetClipSearchString() As String
        ' Stays empty when the registry value is absent.
        GetClipSearchString = ""

        Dim ret As Object
        ret = clsCommon.GetRegValue("Software\Microsoft\Office\15.0\Clip Organizer\Search\Last Query", "LastSearchText")
        If (Not IsNothing(ret)) Then
            GetClipSearchString = ret.ToString()
        End If
    End Function

    ''' <summary>
    ''' クリップアートの検索履歴設定用関数
    ''' </summary>
    ''' <param name="value">文字列</param>
    ''' <remarks></remarks>
    Public Shared Sub SetClipSearchString(ByRef value As String)
        clsCommon.SetRegValue("Software\Microsoft\Office\15.0\Clip Organizer\Search\Last Query", "LastSearchText", value, Microsoft.Win32.RegistryValueKind.String)
    End Sub

    ''' <summary>
    ''' オンライン検索の許可設定取得用関数
    ''' </summary>
    ''' <returns>数値</returns>
    ''' <remarks></remarks>
    Public Shared Function GetClipSearchOnline() As Long
        ' Stays 0 when the registry value is absent; a value that is present is converted to Int64
        ' by CType.
        GetClipSearchOnline = 0L

        Dim ret As Object
        ret = clsCommon.GetRegValue("Software\Microsoft\Office\15.0\Clip Organizer", "OptInModalOnlineSearch")
        If (Not IsNothing(ret)) Then
            GetClipSearchOnline = CType(ret, Int64)
        End If
    End Function

    ''' <summary>
    ''' オンライン検索の許可設定設定用関数
    ''' </summary>
    ''' <param name="value">文字列</param>
    ''' <remarks></remarks>
    Public Shared Sub SetClipSearchOnline(ByRef value As Long)
        ' Stored as a DWORD, while the getter reads it back as a Long.
        clsCommon.SetRegValue("Software\Microsoft\Office\15.0\Clip Organizer", "OptInModalOnlineSearch", value, Microsoft.Win32.RegistryValueKind.DWord)
    End Sub

    ''' <summary>
    ''' Microsoft Visual Basic for Applications マクロコード取得用関数
    ''' </summary>
    ''' <param name="components">VBComponents</param>
    ''' <returns>List(Of String)</returns>
    ''' <remarks></remarks>
    Public Function GetMacroCodeList(ByVal components As Microsoft.Vbe.Interop.VBComponents) As List(Of String)
        ' Returns the line list of the first component whose code yields at least one line, and
        ' ignores every later component. With no such component, the result is an empty list.
        GetMacroCodeList = New List(Of String)
        For Each component As Microsoft.Vbe.Interop.VBComponent In components
            Dim tmpMacroCodeList As List(Of String) = GetMacroCodeList(component.CodeModule)
            If (tmpMacroCodeList.Count > 0) Then
                GetMacroCodeList = tmpMacroCodeList
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Microsoft Visual Basic for Applications マクロコード取得用関数
    ''' </summary>
    ''' <param name="codeModule">CodeModule</param>
    ''' <returns>List(Of String)</returns>
    ''' <remarks></remarks>
    Public Function GetMacroCodeList(ByVal codeModule As Microsoft.Vbe.Interop.CodeModule) As List(Of String)
        Dim codeList As List(Of String) = New List(Of String)

        ' CodeModule lines are numbered from 1, so the loop runs from 1 to CountOfLines inclusive.
        Dim i As Integer = 1
        Dim max As Integer = codeModule.CountOfLines
        While (i <= max)
            Dim preIndex As Integer = codeList.Count - 1
            Dim isContinue As Boolean = False
            ' A line counts as a continuation when the last stored line ends with an underscore.
            If (preIndex >= 0) Then
                If (codeList(preIndex).Length > 0) Then
                    If (codeList(preIndex).Substring(codeList(preIndex).Length - 1, 1) = "_") Then
                        isContinue = True
                    End If
                End If
            End If

            Dim tmpLine As String = codeModule.Lines(i, 1)
            If (isContinue) Then
                ' The underscore is dropped and the next line is joined with its indentation
                ' trimmed. "x = _" followed by "    5" becomes "x = 5". Such joined lines skip the
                ' blank and scroll filters below.
                codeList(preIndex) = codeList(preIndex).Substring(0, codeList(preIndex).Length - 1) & tmpLine.TrimStart()
            Else
                ' Blank lines and lines containing ActiveWindow.ScrollRow, SmallScroll or
                ' LargeScroll are dropped, so scrolling recorded in a macro does not change the
                ' compared code.
                If (tmpLine.TrimStart().Length > 0) AndAlso Not tmpLine.Contains("ActiveWindow.ScrollRow") And Not tmpLine.Contains("ActiveWindow.SmallScroll") And Not tmpLine.Contains("ActiveWindow.LargeScroll") Then
                    codeList.Add(tmpLine)
                End If
            End If

            i += 1
        End While

        Return codeList
    End Function

    ''' <summary>
    ''' 2つのマクロ用文字列比較用関数。
    ''' </summary>
    ''' <param name="str1">文字列1</param>
    ''' <param name="str2">文字列2</param>
    ''' <returns>一致する場合True</returns>
    ''' <remarks></remarks>
    Public Shared Function CompCode(ByVal str1 As String, ByVal str2 As String) As Boolean
        ' Spaces and tabs are removed and the text is upper-cased before comparing, so "Range(
        ' ""a1"" ).Select" matches "Range(""A1"").Select".
        CompCode = 0 = StrComp(NormalizeStrCode(str1), NormalizeStrCode(str2))
    End Function


    ''' <summary>
    ''' Nothing input or any failure while converting yields an empty string, so CompCode treats
    ''' Nothing and "" as equal.
    ''' </summary>
    Public Shared Function NormalizeStrCode(ByVal value As String) As String
        Try
            value = Replace(value, " ", "")
            value = Replace(value, vbTab, "")
            value = StrConv(value, VbStrConv.Uppercase)
            If IsNothing(value) Then
                value = ""
            End If
        Catch ex As Exception
            value = ""
        End Try
        Return value
    End Function

    Private Shared Function _NormalizeStr(ByVal value As String) As String
        ' Control characters are removed first, and quotes and backslash are mapped to fixed
        ' replacements, all before the text is widened.
        value = Replace(value, vbCr, "")    ' CR 改行
        value = Replace(value, vbLf, "")    ' LF 改行
        value = Replace(value, vbTab, "")    ' TAB
        value = Replace(value, Chr(&HB), "")    ' VT
        value = Replace(value, Chr(&H8), "")    ' BS
        value = Replace(value, Chr(&H2), "")    ' StartOfText
        value = Replace(value, Chr(&H7), "")    ' BEL
        value = Replace(value, ChrW(&H27), Chr(-32410))    ' '
        value = Replace(value, ChrW(&H22), Chr(-32408))    ' "
        value = Replace(value, ChrW(&H5C), ChrW(&HFFE5))    ' \

        ' Widening happens before the ideographic-space removal, so ordinary spaces turned wide
        ' here are removed along with native ones.
        value = StrConv(value, VbStrConv.Wide)
        value = Replace(value, ChrW(&H3000), "")    ' 全角スペース
        value = Replace(value, Chr(-32409), Chr(-32408))    ' “

        Return value
    End Function

    ''' <summary>
    ''' Differs from _NormalizeStr by upper-casing before widening, and by keeping VT and
    ''' start-of-text characters.
    ''' </summary>
    Private Shared Function _NormalizeStrUC(ByVal value As String) As String
        value = Replace(value, vbCr, "")    ' CR 改行
        value = Replace(value, vbLf, "")    ' LF 改行
        value = Replace(value, vbTab, "")    ' TAB
        value = Replace(value, Chr(&H8), "")    ' BS
        value = Replace(value, Chr(&H7), "")    ' BEL
        value = Replace(value, ChrW(&H27), Chr(-32410))    ' '
        value = Replace(value, ChrW(&H22), Chr(-32408))    ' "
        value = Replace(value, ChrW(&H5C), ChrW(&HFFE5))    ' \

        value = StrConv(value, VbStrConv.Uppercase)
        value = StrConv(value, VbStrConv.Wide)
        value = Replace(value, ChrW(&H3000), "")    ' 全角スペース
        value = Replace(value, Chr(-32409), Chr(-32408))    ' “

        Return value
    End Function

    ''' <summary>
    ''' 全角英数字を半角に変換する
    ''' </summary>
    Protected Shared Function _ToNarrowAlphaNum(ByVal inString As String) As String
        ' Only runs of full-width digits and letters are matched and narrowed; everything else
        ' passes through unchanged. "Ａｂ１あ" becomes "Ab1あ". A new Regex is built on every call.
        Return New System.Text.RegularExpressions.Regex( _
          "[０-９]+|[ａ-ｚ]+|[Ａ-Ｚ]+").Replace(inString, AddressOf AlphaNumToNarrowReplace)
    End Function

    Private Shared Function AlphaNumToNarrowReplace(ByVal m As System.Text.RegularExpressions.Match) As String
        Return StrConv(m.ToString(), VbStrConv.Narrow)
    End Function

    ''' <summary>
    ''' 半角カナを全角に変換する
    ''' </summary>
    Protected Shared Function _ToWideKana(ByVal in_strData As String) As String
        ' Matches whole runs in the half-width katakana block U+FF61 to U+FF9F and widens each run
        ' as one string.
        Return Regex.Replace(in_strData, "[\uFF61-\uFF9F]+", New MatchEvaluator(AddressOf ReplaceToWideString))
    End Function

    Private Shared Function ReplaceToWideString(ByVal in_match As Match) As String
        Return StrConv(in_match.ToString, VbStrConv.Wide)
    End Function

#End Region

#Region "2016 避難対応"

    ''' <summary>
    ''' Backs up every value under one current-user subkey into memory, optionally deletes them, and
    ''' later writes them back. Only values are handled; subkeys are not touched.
    ''' </summary>
    Public Class EscapeRegValues
        Private _TmpRegValueList As New Dictionary(Of String, String)
        Protected ReadOnly _OpenSubKey As String

        ''' <summary>
        ''' 初期化メソッド
        ''' </summary>
        ''' <param name="key">対象のサブキー</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal key As String)
            _OpenSubKey = key
        End Sub

        ''' <summary>
        ''' 切り離し済みの設定情報をクリアする。
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Clear()
            _TmpRegValueList.Clear()
        End Sub

        ''' <summary>
        ''' 対象のレジストリの設定値を削除する前に、現在の設定をバックアップする。
        ''' </summary>
        ''' <param name="isClear">削除を行う場合はtrue、行わない場合はfalse</param>
        ''' <remarks></remarks>
        Public Sub Escape(Optional ByVal isClear As Boolean = True)
            ' The key is opened writable; if it does not exist, nothing happens and the earlier
            ' backup is kept.
            Dim key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(_OpenSubKey, True)
            If Not IsNothing(key) Then
                ' Each Escape replaces the previous backup. Calling Escape a second time with
                ' deletion before Restore would therefore back up the already emptied key.
                _TmpRegValueList.Clear()

                For Each tmpKey In key.GetValueNames()
                    Dim tmpValue As Object = key.GetValue(tmpKey)
                    If Not IsNothing(tmpValue) Then
                        ' Each value is kept as a String by CType, so a numeric value is stored as
                        ' its text.
                        Dim value As String = CType(tmpValue, String)
                        _TmpRegValueList.Add(tmpKey, value)
                        If isClear Then
                            key.DeleteValue(tmpKey)
                        End If
                    End If
                Next

                key.Close()
            End If
        End Sub

        ''' <summary>
        ''' Escapeメソッドでバックアップした情報をレジストリに書き戻す。
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Restore()
            Dim key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(_OpenSubKey, True)
            If Not IsNothing(key) Then
                ' Every current value is deleted first, so after Restore the key holds exactly the
                ' backup. With an empty backup, it ends up with no values.
                For Each tmpKey In key.GetValueNames()
                    key.DeleteValue(tmpKey)
                Next

                For Each tmpKey In _TmpRegValueList.Keys
                    ' Every value is written back as a string, whatever its original kind.
                    key.SetValue(tmpKey, _TmpRegValueList.Item(tmpKey), Microsoft.Win32.RegistryValueKind.String)
                Next

                key.Close()
                ' The backup is cleared only when the key was found, so a failed Restore can be
                ' retried.
                _TmpRegValueList.Clear()
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Moves or copies files into the shared tmp folder and records each source and destination
    ''' pair as a "file" element in tmp.xml, so Restore can put the files back in a later call.
    ''' </summary>
    Public Class EscapeFile

        ''' <summary>
        ''' EscapeDirectory uses the same folder and record file and tells its entries apart by
        ''' element name.
        ''' </summary>
        Private Shared ReadOnly _EscapeDirectoryName As String = System.IO.Path.Combine(clsMosBase.GetHistoryFolderPath(), "tmp")
        Private Shared ReadOnly _StatusFileName As String = System.IO.Path.Combine(clsMosBase.GetHistoryFolderPath(), "tmp.xml")

        ''' <summary>
        ''' ファイルを退避する
        ''' </summary>
        ''' <param name="escapeFileName">退避元のファイルパス</param>
        ''' <param name="isDeleteSourceFile">元のファイルを削除する場合trueを指定</param>
        ''' <remarks></remarks>
        Public Sub Escape(ByVal escapeFileName As String, Optional ByVal isDeleteSourceFile As Boolean = True, Optional ByVal isWithTmpFile As Boolean = True)
            Dim fileInfo As New System.IO.FileInfo(escapeFileName)
            ' The backup keeps only the file name, so two sources with the same name in different
            ' folders share one destination, and the later backup replaces the earlier file.
            Dim destFileName As String = System.IO.Path.Combine(_EscapeDirectoryName, fileInfo.Name)

            If (Not System.IO.Directory.Exists(_EscapeDirectoryName)) Then
                System.IO.Directory.CreateDirectory(_EscapeDirectoryName)
            End If

            ' The entry is recorded even when the source file does not exist; in that case nothing
            ' is moved and restoring later only deletes the source path.
            _AddStatus(escapeFileName, destFileName, isDeleteSourceFile)

            ''' "~$"で始まる一時ファイルを対象とする
            If (isWithTmpFile) Then
                ' For "C:\w\a.docx", this also backs up "C:\w\~$a.docx". Passing False stops the
                ' recursion after one level.
                Dim tmpFileName As String = System.IO.Path.Combine(fileInfo.DirectoryName, "~$" & fileInfo.Name)
                Escape(tmpFileName, isDeleteSourceFile, False)
            End If
        End Sub

        ''' <summary>
        ''' ファイルをもとに戻す
        ''' </summary>
        ''' <param name="sourceFileName">戻し先のファイルパス</param>
        ''' <remarks></remarks>
        Public Function Restore(Optional ByVal sourceFileName As String = Nothing) As Integer
            ' Nothing restores every file entry; a path restores only entries whose source equals
            ' it exactly. The "~$" entry has its own source, so it is restored only by a Nothing
            ' call or by its own path. The result is the number of entries restored.
            Restore = _RemoveStatus(sourceFileName)

            If System.IO.Directory.Exists(_EscapeDirectoryName) Then
                ' The tmp folder is removed only when empty, and failures are ignored, since
                ' EscapeDirectory may still have items there.
                If System.IO.Directory.GetFileSystemEntries(_EscapeDirectoryName).Length <= 0 Then
                    Try
                        System.IO.Directory.Delete(_EscapeDirectoryName, True)
                    Catch ex As Exception

                    End Try
                End If
            End If
        End Function

        ''' <summary>
        ''' The record is appended before the move but saved after it. If the move throws, the save
        ''' is skipped and the error is passed to the caller, so nothing is recorded.
        ''' </summary>
        Private Sub _AddStatus(ByVal sourceFileName As String, ByVal destFileName As String, ByVal isDeleteSourceFile As Boolean)
            Try
                Dim xmlDocument As System.Xml.XmlDocument = clsXml.LoadXml(_StatusFileName, True)
                Dim xmlRootNode As System.Xml.XmlNode = clsXml.GetRootNode(xmlDocument)

                Dim xmlItemNode As System.Xml.XmlElement = xmlDocument.CreateElement("file")
                xmlItemNode.SetAttribute("source", sourceFileName)
                xmlItemNode.SetAttribute("dest", destFileName)
                xmlRootNode.AppendChild(xmlItemNode)

                _EscapeFile(sourceFileName, destFileName, isDeleteSourceFile)

                Try
                    xmlDocument.Save(_StatusFileName)
                Catch
                    ' When saving the record fails after a move, the file is moved back if it is
                    ' still only at the backup location, and then the error is raised again.
                    If isDeleteSourceFile AndAlso System.IO.File.Exists(destFileName) AndAlso Not System.IO.File.Exists(sourceFileName) Then
                        clsCommon.MoveFile(destFileName, sourceFileName)
                    End If
                    Throw
                End Try

                xmlItemNode = Nothing
                xmlRootNode = Nothing
                xmlDocument = Nothing
            Catch ex As Exception
                Throw
            End Try
        End Sub

        Private Function _RemoveStatus(ByVal sourceFileName As String) As Integer
            Dim ret As Integer = 0

            Try
                Dim xmlDocument As System.Xml.XmlDocument = clsXml.LoadXml(_StatusFileName, True)
                Dim xmlRootNode As System.Xml.XmlNode = clsXml.GetRootNode(xmlDocument)

                ' Walking backwards lets RemoveChild drop nodes without shifting the indexes still
                ' to be visited; the newest entries are handled first.
                For i As Integer = xmlRootNode.ChildNodes.Count - 1 To 0 Step -1
                    Dim xmlItemNode As System.Xml.XmlElement = CType(xmlRootNode.ChildNodes(i), System.Xml.XmlElement)
                    If (xmlItemNode.Name = "file") Then
                        If (xmlItemNode.HasAttribute("source") AndAlso xmlItemNode.HasAttribute("dest")) Then
                            If (IsNothing(sourceFileName)) OrElse (xmlItemNode.Attributes("source").Value = sourceFileName) Then
                                Try
                                    ' If restoring throws, the entry stays in the record and is
                                    ' not counted, so a later Restore retries it.
                                    _RestoreFile(xmlItemNode.Attributes("source").Value, xmlItemNode.Attributes("dest").Value)
                                    xmlRootNode.RemoveChild(xmlItemNode)
                                    ret = ret + 1
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    End If
                    xmlItemNode = Nothing
                Next

                ' The record file is deleted once no entries of either kind remain.
                If (xmlRootNode.ChildNodes.Count > 0) Then
                    xmlDocument.Save(_StatusFileName)
                Else
                    clsCommon.DeleteFile(_StatusFileName, 0)
                End If

                xmlRootNode = Nothing
                xmlDocument = Nothing
            Catch ex As Exception

            End Try

            Return ret
        End Function

        Private Shared Sub _EscapeFile(ByVal sourceFileName As String, ByVal destFileName As String, ByVal isDeleteSourceFile As Boolean)
            ' Any old backup with the same name is deleted first, so the move or copy does not
            ' meet an existing file.
            clsCommon.DeleteFile(destFileName, 0)
            If System.IO.File.Exists(sourceFileName) Then
                If isDeleteSourceFile Then
                    clsCommon.MoveFile(sourceFileName, destFileName)
                Else
                    clsCommon.CopyFile(sourceFileName, destFileName)
                End If
            End If
        End Sub

        Private Shared Sub _RestoreFile(ByVal sourceFileName As String, ByVal destFileName As String)
            Try
                ' Whatever is at the original path is deleted before the backup is moved back, so
                ' edits made since the backup are lost.
                clsCommon.DeleteFile(sourceFileName, 0)
                If System.IO.File.Exists(destFileName) Then
                    clsCommon.MoveFile(destFileName, sourceFileName)
                End If
            Catch ex As Exception
                Throw
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' Works like EscapeFile for folders, using "directory" elements that also record in "exist"
    ''' whether the source folder existed at backup time.
    ''' </summary>
    Public Class EscapeDirectory

        Private Shared ReadOnly _EscapeDirectoryName As String = System.IO.Path.Combine(clsMosBase.GetHistoryFolderPath(), "tmp")
        Private Shared ReadOnly _StatusFileName As String = System.IO.Path.Combine(clsMosBase.GetHistoryFolderPath(), "tmp.xml")

        ''' <summary>
        ''' ディレクトリを退避する
        ''' </summary>
        ''' <param name="escapeDirectoryName">退避元のディレクトリパス</param>
        ''' <param name="isDeleteSourceFile">元のディレクトリを削除する場合trueを指定</param>
        ''' <remarks></remarks>
        Public Sub Escape(ByVal escapeDirectoryName As String, Optional ByVal isDeleteSourceFile As Boolean = True)
            Dim dirInfo As New System.IO.DirectoryInfo(escapeDirectoryName)
            Dim destDirectoryName As String = System.IO.Path.Combine(_EscapeDirectoryName, dirInfo.Name)

            If (Not System.IO.Directory.Exists(_EscapeDirectoryName)) Then
                System.IO.Directory.CreateDirectory(_EscapeDirectoryName)
            End If

            _AddStatus(escapeDirectoryName, destDirectoryName, isDeleteSourceFile)
        End Sub

        ''' <summary>
        ''' ディレクトリをもとに戻す
        ''' </summary>
        ''' <param name="sourceDirectoryName">戻し先のディレクトリパス</param>
        ''' <remarks></remarks>
        Public Function Restore(Optional ByVal sourceDirectoryName As String = Nothing) As Integer
            Restore = _RemoveStatus(sourceDirectoryName)

            If System.IO.Directory.Exists(_EscapeDirectoryName) Then
                If System.IO.Directory.GetFileSystemEntries(_EscapeDirectoryName).Length <= 0 Then
                    Try
                        System.IO.Directory.Delete(_EscapeDirectoryName, True)
                    Catch ex As Exception

                    End Try
                End If
            End If
        End Function

        Private Sub _AddStatus(ByVal sourceDirectoryName As String, ByVal destDirectoryName As String, ByVal isDeleteSourceFile As Boolean)
            Try
                Dim xmlDocument As System.Xml.XmlDocument = clsXml.LoadXml(_StatusFileName, True)
                Dim xmlRootNode As System.Xml.XmlNode = clsXml.GetRootNode(xmlDocument)

                Dim xmlItemNode As System.Xml.XmlElement = xmlDocument.CreateElement("directory")
                ' "1" means the source existed. Restore uses this to delete a folder that appeared
                ' after a backup of a missing source.
                Dim exist As String = "0"
                If System.IO.Directory.Exists(sourceDirectoryName) Then
                    exist = "1"
                End If
                xmlItemNode.SetAttribute("source", sourceDirectoryName)
                xmlItemNode.SetAttribute("dest", destDirectoryName)
                xmlItemNode.SetAttribute("exist", exist)
                xmlRootNode.AppendChild(xmlItemNode)

                _EscapeDirectory(sourceDirectoryName, destDirectoryName, isDeleteSourceFile)

                Try
                    xmlDocument.Save(_StatusFileName)
                Catch
                    ' Folders are moved back only when a real move happened: the flag is on, the
                    ' source existed, and the folder is now only at the backup location.
                    If isDeleteSourceFile AndAlso exist = "1" AndAlso System.IO.Directory.Exists(destDirectoryName) AndAlso Not System.IO.Directory.Exists(sourceDirectoryName) Then
                        System.IO.Directory.Move(destDirectoryName, sourceDirectoryName)
                    End If
                    Throw
                End Try

                xmlItemNode = Nothing
                xmlRootNode = Nothing
                xmlDocument = Nothing
            Catch ex As Exception
                Throw
            End Try
        End Sub

        Private Function _RemoveStatus(ByVal sourceDirectoryName As String) As Integer
            Dim ret As Integer = 0

            Try
                Dim xmlDocument As System.Xml.XmlDocument = clsXml.LoadXml(_StatusFileName, True)
                Dim xmlRootNode As System.Xml.XmlNode = clsXml.GetRootNode(xmlDocument)

                For i As Integer = xmlRootNode.ChildNodes.Count - 1 To 0 Step -1
                    Dim xmlItemNode As System.Xml.XmlElement = CType(xmlRootNode.ChildNodes(i), System.Xml.XmlElement)
                    If (xmlItemNode.Name = "directory") Then
                        If (xmlItemNode.HasAttribute("source") AndAlso xmlItemNode.HasAttribute("dest")) Then
                            If (IsNothing(sourceDirectoryName)) OrElse (xmlItemNode.Attributes("source").Value = sourceDirectoryName) Then
                                ' Gives True only when the "exist" attribute is present and equals
                                ' 1; a missing attribute or "0" gives False.
                                Dim isExist As Boolean = CBool(If(IsNothing(xmlItemNode.Attributes("exist")) OrElse CInt(xmlItemNode.Attributes("exist").Value) <> 1, 0, 1))
                                ' _RestoreDirectory swallows its own errors, so unlike file
                                ' entries, a matched directory entry is always removed and
                                ' counted.
                                _RestoreDirectory(xmlItemNode.Attributes("source").Value, xmlItemNode.Attributes("dest").Value, isExist)
                                xmlRootNode.RemoveChild(xmlItemNode)
                                ret = ret + 1
                            End If
                        End If
                    End If
                    xmlItemNode = Nothing
                Next

                If (xmlRootNode.ChildNodes.Count > 0) Then
                    xmlDocument.Save(_StatusFileName)
                Else
                    clsCommon.DeleteFile(_StatusFileName, 0)
                End If

                xmlRootNode = Nothing
                xmlDocument = Nothing
            Catch ex As Exception

            End Try

            Return ret
        End Function

        Private Shared Sub _EscapeDirectory(ByVal sourceDirectoryName As String, ByVal destDirectoryName As String, ByVal isDeleteSourceFile As Boolean)
            ' The backup location is emptied first through DeleteInnerFiles, so it does not mix
            ' with an older backup of the same name.
            clsMosBase.DeleteInnerFiles(destDirectoryName)
            If System.IO.Directory.Exists(sourceDirectoryName) Then
                If isDeleteSourceFile Then
                    System.IO.Directory.Move(sourceDirectoryName, destDirectoryName)
                Else
                    clsMosBase.CopyDirectory(sourceDirectoryName, destDirectoryName)
                End If
            End If
        End Sub

        Private Shared Sub _RestoreDirectory(ByVal sourceDirectoryName As String, ByVal destDirectoryName As String, ByVal isExist As Boolean)
            Try
                ' The original location is emptied before the backup is moved back into it.
                clsMosBase.DeleteInnerFiles(sourceDirectoryName)
                If System.IO.Directory.Exists(destDirectoryName) Then
                    clsMosBase.MoveDirectory(destDirectoryName, sourceDirectoryName)
                ElseIf isExist = False Then
                    ' With no backup and a source that did not exist at backup time, the folder
                    ' created since is deleted. Directory.Delete without the recursive flag fails
                    ' on a non-empty folder, and that error is swallowed.
                    System.IO.Directory.Delete(sourceDirectoryName)
                End If
            Catch ex As Exception

            End Try
        End Sub

    End Class

    ''' <summary>
    ''' Same backup, delete and write-back cycle as EscapeRegValues, fixed to the TypedURLs subkey
    ''' under InternetExplorerKey.
    ''' </summary>
    Public Class InternetExplorerTypedURLs
        Private _TmpRegValueList As New Dictionary(Of String, String)
        ''' <summary>
        ''' Path.Combine joins the parts with a backslash, which is also the registry's separator.
        ''' </summary>
        Private ReadOnly _OpenSubKey As String = System.IO.Path.Combine(clsMosBase.InternetExplorerKey, "TypedURLs")

        ''' <summary>
        ''' 切り離し済みの設定情報をクリアする。
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Clear()
            _TmpRegValueList.Clear()
        End Sub

        ''' <summary>
        ''' 対象のレジストリの設定値を削除する前に、現在の設定をバックアップする。
        ''' </summary>
        ''' <param name="isClear">削除を行う場合はtrue、行わない場合はfalse</param>
        ''' <remarks></remarks>
        Public Sub Escape(Optional ByVal isClear As Boolean = True)
            ' If the subkey is missing, nothing is backed up and the earlier backup stays as it
            ' was.
            Dim key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(_OpenSubKey, True)
            If Not IsNothing(key) Then
                _TmpRegValueList.Clear()

                For Each tmpKey In key.GetValueNames()
                    Dim tmpValue As Object = key.GetValue(tmpKey)
                    If Not IsNothing(tmpValue) Then
                        Dim value As String = CType(tmpValue, String)
                        _TmpRegValueList.Add(tmpKey, value)
                        If isClear Then
                            key.DeleteValue(tmpKey)
                        End If
                    End If
                Next

                key.Close()
            End If
        End Sub

        ''' <summary>
        ''' Escapeメソッドでバックアップした情報をレジストリに書き戻す。
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Restore()
            Dim key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(_OpenSubKey, True)
            If Not IsNothing(key) Then
                ' Deletes every current value before writing the backup, so the key ends up
                ' holding exactly the backed-up entries, each as a string.
                For Each tmpKey In key.GetValueNames()
                    key.DeleteValue(tmpKey)
                Next

                For Each tmpKey In _TmpRegValueList.Keys
                    key.SetValue(tmpKey, _TmpRegValueList.Item(tmpKey), Microsoft.Win32.RegistryValueKind.String)
                Next

                key.Close()
                _TmpRegValueList.Clear()
            End If
        End Sub
    End Class


#End Region

End Class
