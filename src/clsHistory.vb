' Manages the exam history file examhistory.xml. It can read one past exam back into a clsExam,
' list all past results grouped by exam number, append a new result while capping how many are
' kept per exam, and delete a result together with its files. Entries are exam elements identified
' by their startDate attribute. WriteDataXml and DeleteExamXml load the file, change it through
' the private delete helpers and save it. ReadListXml fills ExamList and then reorders it with
' _Sort.
Imports System.Xml

Public Class clsHistory

    ' Static
    Private Shared _FilePath As String = clsMosBase.GetHistoryFolderPath & "\examhistory.xml"

    ''' <summary>
    ''' Ascending string order; a Nothing x makes CompareTo throw, and that case is treated as
    ''' equal.
    ''' </summary>
    Private Class IdxAscComparer
        Implements IComparer(Of String)
        Public Function Compare(ByVal x As String, ByVal y As String) As Integer _
            Implements IComparer(Of String).Compare
            Try
                Return x.CompareTo(y)
            Catch ex As Exception
                Return 0
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Same as IdxAscComparer with the arguments swapped, which gives descending order.
    ''' </summary>
    Private Class IdxDecComparer
        Implements IComparer(Of String)
        Public Function Compare(ByVal x As String, ByVal y As String) As Integer _
            Implements IComparer(Of String).Compare
            Try
                Return y.CompareTo(x)
            Catch ex As Exception
                Return 0
            End Try
        End Function
    End Class

    ''' <summary>
    ''' One listed history entry: its startDate text and the integer read from its rate element.
    ''' </summary>
    Public Class clsData
        Public StartDate As String
        Public Rate As Integer
    End Class

    Public Class clsExamDictionary
        ''' <summary>
        ''' The outer key is the two-digit exam number and the inner key is the startDate; after
        ''' ReadListXml both levels are in the order set by _Sort.
        ''' </summary>
        Public Items As New Dictionary(Of String, Dictionary(Of String, clsData))
    End Class

    ' Member
    Public ExamList As New clsExamDictionary

    ' Function
    Public Function ReadExamXml(startDate As String) As clsExam
        ' startDate must be at least 19 characters long. Only XmlException is turned into
        ' Nothing.
        Dim exam As clsExam = Nothing

        Try
            Dim examXmlList As New List(Of XmlNode)
            ' The text files of all exams are loaded up front so that SetQuestXml and SetExamXml
            ' can take questions from any of them; position N-1 holds exam N.
            For index As Short = 1 To clsMosBase.ExamQty
                Dim allXmlDoc As XmlDocument
                allXmlDoc = clsXml.LoadXml(clsMosBase.GetExamTextFilePath(index), False)

                examXmlList.Add(clsXml.GetRootNode(allXmlDoc))
            Next

            Dim xmlDocument As XmlDocument
            xmlDocument = clsXml.LoadXml(_FilePath, True)

            Dim rootNode As XmlNode
            rootNode = clsXml.GetRootNode(xmlDocument)

            Dim examNode As XmlNode
            ' Matching is on the exact startDate text, and only the first matching entry is used.
            examNode = rootNode.SelectSingleNode(String.Format("./exam[@startDate='{0}']", startDate))

            exam = New clsExam()
            ' Keeps six groups of 4, 2, 2, 2, 2 and 2 characters and drops the single characters
            ' at positions 4, 7, 10, 13 and 16, so a 19-character start date becomes a
            ' 14-character stamp; _DeleteExamXml builds the same stamp.
            exam.StartDateStr = startDate.Substring(0, 4) & startDate.Substring(5, 2) & startDate.Substring(8, 2) & startDate.Substring(11, 2) & startDate.Substring(14, 2) & startDate.Substring(17, 2)

            If exam.SetResultQuestList(examNode) = False Then
                Return Nothing
            End If

            If exam.SetQuestXml(examXmlList, examNode) = False Then
                Return Nothing
            End If

            ' Random選択時は通常のExamからSetされる
            If IsNothing(exam) = False AndAlso exam.ExamNo <> clsMosBase.ExamRandomNo Then
                ' exam is always set at this point, so only the ExamNo check decides; ExamNo 2,
                ' for instance, reads examXmlList(1).
                If exam.SetExamXml(examXmlList(exam.ExamNo - 1)) = False Then
                    Return Nothing
                End If
            End If
        Catch ex As XmlException
            Console.WriteLine(ex.Message)
            Return Nothing
        End Try

        Return exam
    End Function

    Public Function ReadListXml() As Boolean
        Try
            Dim xmlDoc As XmlDocument
            xmlDoc = clsXml.LoadXml(_FilePath, True)

            Dim rootNode As XmlNode
            rootNode = clsXml.GetRootNode(xmlDoc)

            Dim examNo As String
            Dim startDate As String
            Dim examData As clsData
            ' ExamList is not cleared first, so a second call merges into what it already holds.
            For Each examNode As XmlNode In rootNode.SelectNodes("./exam")
                ' Pads the number to two digits, so 7 becomes "07" and the string ordering in
                ' _Sort matches numeric order for numbers up to 99.
                examNo = String.Format("{0:D2}", CInt(examNode.Attributes("examNo").Value))
                startDate = examNode.Attributes("startDate").Value

                examData = New clsData
                examData.StartDate = startDate
                examData.Rate = CInt(examNode.Item("rate").InnerText)

                If ExamList.Items.ContainsKey(examNo) = False Then
                    ExamList.Items.Add(examNo, New Dictionary(Of String, clsData))
                End If

                ' When a startDate repeats under the same exam number, the entry read first is
                ' kept.
                If ExamList.Items(examNo).ContainsKey(startDate) = False Then
                    ExamList.Items(examNo).Add(startDate, examData)
                End If
            Next

            ' Called with the default order, so exam numbers and start dates both end up in
            ' descending order.
            _Sort()

        Catch ex As XmlException
            Console.WriteLine(ex.Message)
            ' Only XmlException gives False; a missing attribute or a non-numeric rate raises a
            ' different exception, which reaches the caller.
            Return False
        End Try

        Return True
    End Function

    Public Shared Function WriteDataXml(exam As clsExam) As Boolean
        Dim ret As Boolean = False

        Try
            Dim xmlDoc As XmlDocument
            xmlDoc = clsXml.LoadXml(_FilePath, True)

            ' Rootノード取得
            Dim rootNode As XmlNode
            rootNode = clsXml.GetRootNode(xmlDoc)

            ' Examにを作成
            Dim examElement As XmlElement
            ' The element is built before the trim, so the new result is not among the entries
            ' counted against the limit.
            examElement = exam.GetResultXml(xmlDoc, False)

            ' 削除
            ret = _DeleteOverExamXml(xmlDoc, exam.ExamNo)

            ' Rootに追加
            rootNode.AppendChild(examElement)

            ' ret comes from the trim step, so True means nothing needed deleting or the oldest
            ' entry was removed; the new entry is saved even when the trim reported False.
            xmlDoc.Save(_FilePath)

        Catch ex As XmlException
            Console.WriteLine(ex.Message)
            ret = False
        End Try

        Return ret
    End Function

    Public Shared Function DeleteExamXml(StartDate As String) As Boolean
        Dim ret As Boolean = False

        Try
            Dim xmlDoc As XmlDocument
            xmlDoc = clsXml.LoadXml(_FilePath, True)

            ' The document is saved even if the helper reports False, which keeps whatever removal
            ' it managed.
            ret = _DeleteExamXml(xmlDoc, StartDate)

            xmlDoc.Save(_FilePath)

        Catch ex As Exception
            Console.WriteLine(ex.Message)
            ret = False
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Removes at most one entry for the given exam number once the count has reached
    ''' HistoryMaxQuestQty, so the caller's append keeps the count at the limit; with a limit of 5
    ''' and 5 stored entries, one is removed and the new entry makes 5 again.
    ''' </summary>
    Private Shared Function _DeleteOverExamXml(xmlDoc As XmlDocument, examNo As Short) As Boolean
        Dim ret As Boolean = True

        Try
            Dim startDateList As New List(Of String)

            ' Rootノード取得
            Dim rootNode As XmlNode
            rootNode = clsXml.GetRootNode(xmlDoc)

            ' Childノードから履歴データを検索
            For Each childNode As XmlNode In rootNode.SelectNodes(String.Format("./exam[@examNo='{0}']", examNo))
                If childNode.Name = "exam" Then
                    startDateList.Add(childNode.Attributes("startDate").Value)
                End If
            Next

            ' 上限に達している場合、一番古いファイルを削除する
            If startDateList.Count >= clsMosBase.HistoryMaxQuestQty Then
                ' Ascending order puts the smallest startDate string first, and that entry is the
                ' one removed.
                startDateList.Sort(New IdxAscComparer)
                ret = _DeleteExamXml(xmlDoc, startDateList.Item(0))
            End If

        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return False
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Removes the exam element whose startDate matches, plus every file in the history folder tree
    ''' whose name starts with that entry's stamp and a hyphen; a missing element is not an error
    ''' and still gives True.
    ''' </summary>
    Private Shared Function _DeleteExamXml(xmlDoc As XmlDocument, StartDate As String) As Boolean
        Dim ret As Boolean = True

        Try
            ' 問題ファイルリスト
            Dim filePathList As New List(Of String)

            ' Rootノード取得
            Dim rootNode As XmlNode
            rootNode = clsXml.GetRootNode(xmlDoc)

            ' examnode取得
            Dim examNode As XmlNode
            examNode = rootNode.SelectSingleNode(String.Format("./exam[@startDate='{0}']", StartDate))

            ' 削除
            If IsNothing(examNode) = False Then
                rootNode.RemoveChild(examNode)
            End If

            Dim timeStampStr As String
            ' Uses the same character selection as ReadExamXml; a start date shorter than 19
            ' characters makes Substring throw, which the catch turns into False.
            timeStampStr = StartDate.Substring(0, 4) & StartDate.Substring(5, 2) & StartDate.Substring(8, 2) & StartDate.Substring(11, 2) & StartDate.Substring(14, 2) & StartDate.Substring(17, 2)

            ' 該当ファイルを削除
            Dim targetFilePaths As String() = IO.Directory.GetFiles(clsMosBase.GetHistoryFolderPath, String.Format("{0}-*", timeStampStr), IO.SearchOption.AllDirectories)
            For Each targetFilePath As String In targetFilePaths
                If IO.File.Exists(targetFilePath) = True Then
                    IO.File.Delete(targetFilePath)
                End If
            Next
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return False
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Rebuilds both dictionary levels by copying the entries aside, clearing them and re-adding
    ''' them in sorted key order; order True gives ascending order and the default False gives
    ''' descending.
    ''' </summary>
    Private Sub _Sort(Optional order As Boolean = False)
        Dim clist As New List(Of String)
        Dim tlist As New clsExamDictionary

        ' 時刻 大きい順
        clist.Clear()
        For Each examNo As String In Me.ExamList.Items.Keys
            clist.Add(examNo)
            tlist.Items.Add(examNo, Me.ExamList.Items(examNo))
        Next
        If order = True Then
            clist.Sort(New IdxAscComparer)
        Else
            clist.Sort(New IdxDecComparer)
        End If
        Me.ExamList.Items.Clear()
        For Each examNo As String In clist
            Me.ExamList.Items.Add(examNo, tlist.Items(examNo))
        Next

        ' tlist2 is shared by all exam numbers and is never cleared, so each startDate must be
        ' unique across the whole list for Add to succeed.
        Dim tlist2 As New Dictionary(Of String, clsData)
        ' 時刻 大きい順
        For Each examNo As String In Me.ExamList.Items.Keys
            clist.Clear()
            For Each examTime As String In Me.ExamList.Items(examNo).Keys
                clist.Add(examTime)
                tlist2.Add(examTime, Me.ExamList.Items(examNo).Item(examTime))
            Next
            If order = True Then
                clist.Sort(New IdxAscComparer)
            Else
                clist.Sort(New IdxDecComparer)
            End If
            ' Clearing happens in place, so each inner dictionary keeps its identity while its
            ' order changes.
            Me.ExamList.Items(examNo).Clear()
            For Each examTime As String In clist
                Me.ExamList.Items(examNo).Add(examTime, tlist2(examTime))
            Next
        Next
    End Sub
End Class
