' Runs one exam session: the ordered question list, the session flags and times, scoring per
' standard, and saving and restoring all of it as XML. SetQuest builds QuestList either from one
' exam's examItem nodes or from a random draw across every exam, then SetQuestXml fills each
' clsExamQuest from its question node. A saved session is restored by calling SetResultQuestList
' to rebuild the list in saved order, then SetQuestXml with the saved exam element. Both paths run
' _SetStandardList, which scoring needs. GetResultXml writes the session in the shape those
' readers expect, and clsExamQuest also copies each question's file into a temporary folder and
' from there into a study folder.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO.FileSystem

#Region "クエスチョンを扱うクラス"

Public Class clsExam

#Region "プロパティ"

    ''' <summary>
    ''' 試験時間からカウントダウンしたパフォーマンスカウンタを使用しない場合True
    ''' </summary>
    ''' <remarks></remarks>
    Public NoUseTimeCount As Boolean = False

    ''' <summary>
    ''' 正誤結果を使用する場合True
    ''' </summary>
    ''' <remarks></remarks>
    Public UseResult As Boolean = False

    ''' <summary>
    ''' 解答を使用する場合True
    ''' </summary>
    ''' <remarks></remarks>
    Public UseAnswer As Boolean = False

    ''' <summary>
    ''' ランダム出題の場合True
    ''' </summary>
    ''' <remarks></remarks>
    Public IsRandom As Boolean = False

    ''' <summary>
    ''' スタート時のクエスチョンインデックス
    ''' </summary>
    ''' <remarks></remarks>
    Public StartQuestIndex As Integer = 0

    ''' <summary>
    ''' 長問の見出し
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadHead As String = ""

    ''' <summary>
    ''' 長問
    ''' </summary>
    ''' <remarks></remarks>
    Public Read As String = ""

    ''' <summary>
    ''' 出題日
    ''' </summary>
    ''' <remarks></remarks>
    Public StartDate As DateTime = Nothing

    ''' <summary>
    ''' 試験時間
    ''' </summary>
    ''' <remarks></remarks>
    Public ExamTime As DateTime = Nothing

    ''' <summary>
    ''' 復習時間
    ''' </summary>
    ''' <remarks></remarks>
    Public ReviewTime As DateTime = Nothing

    ''' <summary>
    ''' 出題されるクエスチョンリスト
    ''' </summary>
    ''' <remarks></remarks>
    Public QuestList As New List(Of clsExamQuest)

#End Region

#Region "プロパティ再設定"

    ''' <summary>
    ''' 試験番号
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ExamNo As Short
        Get
            ' A random exam reports clsMosBase.ExamRandomNo. Otherwise the first question's exam
            ' number is used, and an empty list gives 0.
            Dim _ExamNo As Short = 0

            If IsRandom Then
                _ExamNo = clsMosBase.ExamRandomNo
            ElseIf QuestList.Count >= 1 Then
                _ExamNo = QuestList(0).ExamNo
            End If

            Return _ExamNo
        End Get
    End Property

    ''' <summary>
    ''' すべて正解の場合True
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property IsAllRight As Boolean
        Get
            ' Each question judges itself on its review result when one exists. An empty list has
            ' no failing question, so it returns True.
            For Each _Quest As clsExamQuest In QuestList

                If Not _Quest.IsAllRight Then
                    Return False
                End If

            Next

            Return True
        End Get
    End Property

    ''' <summary>
    ''' チェックオフがある場合True
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsCheckOffExist As Boolean
        Get
            ' Returns True as soon as one question is unchecked. An empty list returns False here,
            ' and also in IsCheckOnExist below.
            For Each _Quest As clsExamQuest In QuestList

                If Not _Quest.Check Then
                    Return True
                End If

            Next

            Return False
        End Get
    End Property

    ''' <summary>
    ''' チェックオンがある場合True
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsCheckOnExist As Boolean
        Get
            For Each _Quest As clsExamQuest In QuestList

                If _Quest.Check Then
                    Return True
                End If

            Next

            Return False
        End Get
    End Property

    ''' <summary>
    ''' マーキングが1つ以上ある場合True
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property IsMarkExist As Boolean
        Get
            For Each _Quest As clsExamQuest In QuestList

                If _Quest.Mark Then
                    Return True
                End If

            Next

            Return False
        End Get
    End Property

    ''' <summary>
    ''' 出題日の文字列
    ''' </summary>
    ''' <remarks></remarks>
    Public StartDateStr As String

#End Region

#Region "プロパティ(ローカル)"

    ''' <summary>
    ''' 初回起動の場合True
    ''' </summary>
    ''' <remarks></remarks>
    Public FirstBoot As Boolean = True

    ''' <summary>
    ''' スタンダードリスト
    ''' </summary>
    ''' <remarks></remarks>
    Protected _StandardList As New List(Of clsStandard)

#End Region

#Region "パブリックメソッド"

#Region "クエスチョンリスト"

    ''' <summary>
    '''クエスチョンリストをセットする 
    ''' </summary>
    ''' <param name="examNo">試験番号</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetQuest(examNo As Short) As Boolean
        ' Holds one root node per exam number from 1 to ExamQty, at index ExamNo - 1. Exams that
        ' are not needed get an empty XmlDocument placeholder so every index still lines up. A
        ' random exam loads every file.
        Dim _QuestXmlList As New List(Of Xml.XmlNode) ' クエスチョンxmlリスト

        For _ExamNo As Integer = 1 To clsMosBase.ExamQty
            If examNo = clsMosBase.ExamRandomNo Or examNo = _ExamNo Then
                Dim _QuestDocument As Xml.XmlDocument = clsXml.LoadXml(clsMosBase.GetExamTextFilePath(CShort(_ExamNo)), False)

                _QuestXmlList.Add(clsXml.GetRootNode(_QuestDocument))
            Else
                _QuestXmlList.Add(New Xml.XmlDocument)
            End If
        Next

        ' Random exams never call SetExamXml, so Read and ReadHead are cleared here to keep them
        ' from carrying over text from a previous exam.
        Read = ""
        ReadHead = ""

        If examNo <> clsMosBase.ExamRandomNo Then

            ' For a fixed exam, examNo must lie in 1 to ExamQty, or indexing the list throws, and
            ' this method does not catch the exception.
            If Not _SetExamQuestNoList(examNo, _QuestXmlList(examNo - 1)) Then
                Return False
            End If

            If Not SetExamXml(_QuestXmlList(examNo - 1)) Then
                Return False
            End If
        Else
            If Not _SetRandomQuestNoList(_QuestXmlList) Then
                Return False
            End If
        End If

        ' IsRandom must be settled before SetQuestXml runs. SetQuestXml copies it to each question
        ' so that randomly renumbered ProjectNo values are not overwritten from the project
        ' attribute.
        IsRandom = IIf(examNo <> clsMosBase.ExamRandomNo, False, True)

        ' Passing Nothing as the result node marks a fresh exam. Each question takes its number
        ' from the idx attribute, and no saved answers or flags are read.
        If Not SetQuestXml(_QuestXmlList, Nothing) Then
            Return False
        End If

        Return True
    End Function

#End Region

#Region "スタンダードごとの問題数を取得する"

    ''' <summary>
    ''' スタンダードごとの問題数を取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetStandardCountList() As List(Of clsStandard)
        Dim _StandardNo As Integer

        ' Counts are zeroed first because the list is kept between calls. The list must already
        ' hold one entry per standard from _SetStandardList, since a question with Standard n
        ' updates entry n - 1.
        For _StandardIdx As Integer = 0 To _StandardList.Count - 1
            _StandardList(_StandardIdx).CaseCount = 0
            _StandardList(_StandardIdx).RightCount = 0
        Next

        For Each _Quest As clsExamQuest In QuestList

            If _Quest.Standard >= 1 Then
                _StandardNo = _Quest.Standard - 1

                _StandardList(_StandardNo).CaseCount += 1

                ' Only Result counts here, not ReviewResult. A timed-out question is never counted
                ' as right, even when its Result is Right.
                If Not _Quest.IsTimeOut And _Quest.Result = clsResult.ResultTypes.Right Then
                    _StandardList(_StandardNo).RightCount += 1
                End If

            End If

        Next

        ' Returns the shared _StandardList itself, so a later call recounts into the same objects
        ' the caller holds.
        Return _StandardList
    End Function
#End Region


    ''' <summary>
    ''' 正答率を取得する（％表記）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAnswerRate() As Double
        Dim _CountList As List(Of clsStandard) = GetStandardCountList()
        Dim _RightCount As Integer = 0
        Dim _CaseCount As Integer = 0

        ' Questions with Standard 0 were skipped by GetStandardCountList, so they add to neither
        ' total.
        For Each _Count As clsStandard In _CountList
            _RightCount += _Count.RightCount
            _CaseCount += _Count.CaseCount
        Next

        ' An exam with no counted questions returns 0 instead of dividing by zero.
        If _CaseCount > 0 Then
            ' Uses floating division before rounding to 0 decimal places. For example, 28 right of
            ' 35 gives 2800 / 35 = 80, and 2 of 3 gives 66.67 before clsCommon.ToHalfAdjust rounds
            ' it.
            Return clsCommon.ToHalfAdjust((_RightCount * 100) / _CaseCount, 0)
        End If

        Return 0
    End Function

#Region "xml"

    ''' <summary>
    ''' 試験用xmlから設定する
    ''' </summary>
    ''' <param name="examXml"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetExamXml(examXml As Xml.XmlNode) As Boolean
        Try
            ' readHead and read are both optional. A missing one leaves the current value, which
            ' SetQuest has already cleared.
            Dim _ReadHeadXml As Xml.XmlNode = examXml.SelectSingleNode("./readHead")
            If Not IsNothing(_ReadHeadXml) Then
                ReadHead = _ReadHeadXml.InnerText
            End If

            Dim _ReadXml As Xml.XmlNode = examXml.SelectSingleNode("./read")
            If Not IsNothing(_ReadXml) Then
                Read = _ReadXml.InnerText
            End If

        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' 問題とオプションを設定する
    ''' </summary>
    ''' <param name="questXmlList">クエスチョンxmlリスト</param>
    ''' <param name="resultXml">リザルト用のxml</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetQuestXml(questXmlList As List(Of Xml.XmlNode), resultXml As Xml.XmlNode) As Boolean
        Try

            ' 試験全体のxmlを設定する
            If Not IsNothing(resultXml) Then

                ' When restoring, the saved examNo attribute decides IsRandom, and the flags and
                ' times below are converted back from the text GetResultXml wrote. If a required
                ' element is missing, the indexer gives Nothing, reading it throws, and the catch
                ' returns False.
                If CShort(resultXml.Attributes("examNo").Value) = clsMosBase.ExamRandomNo Then
                    IsRandom = True
                Else
                    IsRandom = False
                End If

                NoUseTimeCount = resultXml("noUseTimeCount").InnerText
                UseResult = resultXml("useResult").InnerText
                UseAnswer = resultXml("useAnswer").InnerText
                StartDate = resultXml.Attributes("startDate").Value
                ExamTime = resultXml("examTime").InnerText

                ' reviewTime is written only when review data was saved, so when it is absent the
                ' current ReviewTime is kept.
                If Not IsNothing(resultXml("reviewTime")) Then
                    ReviewTime = resultXml("reviewTime").InnerText
                End If

            End If

            ' 試験クエスチョンを設定する
            For Each _Quest As clsExamQuest In QuestList
                Dim _QuestXml As Xml.XmlNode = Nothing
                Dim _ResultXml As Xml.XmlNode = Nothing

                ' クエスチョンxmlを取得する
                _QuestXml = clsXml.GetTargetNode(questXmlList(_Quest.ExamNo - 1), "examItem", "idx", _Quest.QuestNo)

                If Not IsNothing(resultXml) Then
                    ' The saved quest element is matched by its examNo and questNo attributes, not
                    ' by its position, for example ./quest[@examNo='2'][@questNo='5'].
                    _ResultXml = resultXml.SelectSingleNode(String.Format("./quest[@examNo='{0}'][@questNo='{1}']", _Quest.ExamNo, _Quest.QuestNo))
                End If

                If IsRandom Then
                    _Quest.IsRandom = True
                End If

                ' The first question that fails stops the loop with False. Questions before it are
                ' filled and those after it are left untouched.
                If Not _Quest.SetQuestXml(_QuestXml, _ResultXml) Then
                    Return False
                End If

            Next
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' リザルト時のクエスチョンリストを設定する
    ''' </summary>
    ''' <param name="resultXml"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetResultQuestList(resultXml As Xml.XmlNode) As Boolean
        Try

            QuestList.Clear()

            ' The standard list is rebuilt on this path as well, so GetStandardCountList can index
            ' it after a restore.
            _SetStandardList()

            QuestList.Clear()

            Dim _Idx As Integer = 1
            Dim _Continued As Boolean = True

            Do While (_Continued)
                _Continued = False

                ' Saved quest elements are read by idx 1, 2, 3 and so on until the first missing
                ' one. This restores the saved order, including a random exam's draw order and
                ' renumbered ProjectNo. Titles, results and files are filled afterwards by
                ' SetQuestXml with the same exam element.
                Dim _ResultXml As Xml.XmlNode = clsXml.GetTargetNode(resultXml, "quest", "idx", _Idx)
                If Not IsNothing(_ResultXml) Then

                    Dim _Quest As New clsExamQuest()
                    _Quest.ExamNo = _ResultXml.Attributes("examNo").Value
                    _Quest.QuestNo = _ResultXml.Attributes("questNo").Value
                    _Quest.ProjectNo = _ResultXml.Attributes("projectNo").Value

                    QuestList.Add(_Quest)

                    _Idx = _Idx + 1
                    _Continued = True

                End If

            Loop

        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return False
        End Try

        Return True

    End Function

#End Region

#Region "試験用のxmlを返す"

    ''' <summary>
    ''' 試験用のxmlを返す
    ''' </summary>
    ''' <param name="document"></param>
    ''' <param name="isGetReview">復習時間を含める場合True</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetResultXml(document As Xml.XmlDocument, isGetReview As Boolean) As Xml.XmlElement
        Try
            Dim _ExamElement As Xml.XmlElement = document.CreateElement("exam")
            ' ExamNo comes from the property, so a random exam is saved as
            ' clsMosBase.ExamRandomNo, which SetQuestXml later uses to restore IsRandom.
            _ExamElement.SetAttribute("examNo", CStr(ExamNo))
            _ExamElement.SetAttribute("startDate", StartDate.ToString("yyyy/MM/dd HH:mm:ss"))

            Dim _TimeElement As Xml.XmlElement = document.CreateElement("examTime")
            _TimeElement.InnerText = CStr(ExamTime)
            _ExamElement.AppendChild(_TimeElement)

            If isGetReview Then

                _TimeElement = document.CreateElement("reviewTime")
                _TimeElement.InnerText = CStr(ReviewTime)
                _ExamElement.AppendChild(_TimeElement)

            End If

            _TimeElement = document.CreateElement("rate")
            ' Computing the rate calls GetStandardCountList, which also recounts _StandardList as
            ' a side effect.
            _TimeElement.InnerText = CStr(CInt(GetAnswerRate()))
            _ExamElement.AppendChild(_TimeElement)

            _TimeElement = document.CreateElement("noUseTimeCount")
            _TimeElement.InnerText = CStr(NoUseTimeCount)
            _ExamElement.AppendChild(_TimeElement)

            _TimeElement = document.CreateElement("useResult")
            _TimeElement.InnerText = CStr(UseResult)
            _ExamElement.AppendChild(_TimeElement)

            _TimeElement = document.CreateElement("useAnswer")
            _TimeElement.InnerText = CStr(UseAnswer)
            _ExamElement.AppendChild(_TimeElement)

            ' Review-only data is written only when isGetReview is True: reviewTime above,
            ' startQuestIndex here, and each question's reviewResult.
            If isGetReview Then

                _TimeElement = document.CreateElement("startQuestIndex")
                _TimeElement.InnerText = CStr(StartQuestIndex)
                _ExamElement.AppendChild(_TimeElement)

            End If

            For _QuestIdx As Integer = 0 To QuestList.Count - 1
                Dim _ResultQuestElement As Xml.XmlElement = QuestList(_QuestIdx).GetResultXml(document, isGetReview)

                ' インデックスを設定する
                _ResultQuestElement.SetAttribute("idx", _QuestIdx + 1)

                _ExamElement.AppendChild(_ResultQuestElement)
            Next

            Return _ExamElement
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            ' Any failure while building returns Nothing instead of a partial element, so callers
            ' must check for Nothing.
            Return Nothing
        End Try
    End Function

#End Region

#End Region

#Region "プライベートメソッド"

#Region "スタンダードセッター"

    ''' <summary>
    ''' スタンダードリストをセットする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub _SetStandardList()
        Dim _StandardElement As clsStandard

        _StandardList.Clear()

        ' Standards are numbered from 1 in the order of clsMos.StandardList, so entry n - 1
        ' belongs to a question with Standard n.
        For _StandardIdx As Integer = 0 To clsMos.StandardList.Length - 1

            _StandardElement = New clsStandard
            _StandardElement.No = _StandardIdx + 1
            _StandardElement.Title = clsMos.StandardList(_StandardIdx)
            _StandardList.Add(_StandardElement)

        Next

    End Sub

#End Region

#Region "クエスチョンセッター"

#Region "クエスチョンリストセットする"

    ''' <summary>
    ''' クエスチョンリストを設定する
    ''' </summary>
    ''' <param name="examNo">試験番号</param>
    ''' <param name="questXml">クエスチョン用xmlノード</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function _SetExamQuestNoList(examNo As Short, questXml As Xml.XmlNode) As Boolean
        Dim _QuestElement As clsExamQuest ' クエスチョン要素

        QuestList.Clear()

        _SetStandardList()

        ' Only examItem children are taken, in document order. Their other fields stay empty until
        ' SetQuestXml fills them. A missing idx attribute throws out of this method; otherwise it
        ' returns True.
        For Each _ChildElement As Xml.XmlNode In questXml.ChildNodes

            If _ChildElement.Name = "examItem" Then
                _QuestElement = New clsExamQuest()
                _QuestElement.ExamNo = examNo
                _QuestElement.QuestNo = _ChildElement.Attributes("idx").Value

                QuestList.Add(_QuestElement)
            End If

        Next

        Return True
    End Function

#End Region

#Region "ランダムのクエスチョンリストをセットする"

    ''' <summary>
    ''' ランダムのクエスチョンリストをセットする
    ''' </summary>
    ''' <param name="questXmlList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function _SetRandomQuestNoList(questXmlList As List(Of Xml.XmlNode)) As Boolean

        Dim _QuestElement As clsExamQuest ' クエスチョン要素
        Dim _ProjectNo As Integer
        Dim _ExamNo As Short ' 試験No
        Dim _Random As New Random()
        Dim _IsRigth As Boolean

        QuestList.Clear()
        _SetStandardList()

        IsRandom = True

        ' Questions are grouped into buckets by exam index and by project 1 to 7. A project value
        ' outside 1 to 7 throws when its bucket is indexed.
        Dim _AllList As New List(Of List(Of List(Of clsExamQuest))) ' 問題の配列(試験⇒プロジェクト⇒クエスチョン）
        Dim _ExamList As List(Of List(Of clsExamQuest)) ' 試験別の配列（プロジェクト⇒クエスチョン）

        _ExamNo = 1
        For Each _QuestXml As Xml.XmlNode In questXmlList

            _ExamList = New List(Of List(Of clsExamQuest)) ' 試験別のリスト

            For _ProjectNo = 1 To 7
                _ExamList.Add(New List(Of clsExamQuest)) ' プロジェクト
            Next

            _AllList.Add(_ExamList) ' 試験

            For Each _ChildElement As Xml.XmlNode In _QuestXml.ChildNodes

                If _ChildElement.Name = "examItem" Then
                    _QuestElement = New clsExamQuest()
                    _QuestElement.ExamNo = _ExamNo
                    _QuestElement.QuestNo = _ChildElement.Attributes("idx").Value
                    _QuestElement.ProjectNo = _ChildElement.Attributes("project").Value
                    _QuestElement.Task = _ChildElement.Attributes("task").Value
                    _QuestElement.Standard = _ChildElement.Attributes("standard").Value

                    Dim _ProjectAttr As Xml.XmlAttribute = _ChildElement.Attributes("project")

                    If Not IsNothing(_ProjectAttr) Then
                        _ProjectNo = _ProjectAttr.Value

                        _AllList(_ExamNo - 1)(_ProjectNo - 1).Add(_QuestElement)
                    End If
                End If
            Next

            _ExamNo = _ExamNo + 1
        Next

        _IsRigth = True

        Do While _IsRigth
            Dim _Continued As Boolean = True
            Dim _DispList As New ArrayList
            Dim _PreviousExamList As List(Of clsExamQuest)
            Dim _ExamIdx As Integer
            Dim _ProjectIdx As Integer
            Dim _IntKey As Integer

            QuestList.Clear()

            Do While _Continued
                ' Draws a random exam and project. The key exam × 10 + project names the pair
                ' uniquely because project indexes stay below 10: exam index 1 with project index
                ' 3 gives 13. A pair that was already taken is simply drawn again.
                _ExamIdx = _Random.Next(0, _AllList.Count)
                _ProjectIdx = _Random.Next(0, 7)

                _IntKey = (_ExamIdx * 10) + _ProjectIdx

                If Not _DispList.Contains(_IntKey) Then

                    _PreviousExamList = New List(Of clsExamQuest)

                    For Each _QuestItem As clsExamQuest In _AllList(_ExamIdx)(_ProjectIdx)

                        ' ProjectNo is overwritten with the draw order, so the seven drawn buckets
                        ' become projects 1 to 7. These are the same objects held in _AllList, so
                        ' a later attempt renumbers them again.
                        _QuestItem.ProjectNo = _DispList.Count + 1
                        _PreviousExamList.Add(_QuestItem)

                    Next

                    QuestList.AddRange(_PreviousExamList)

                    _DispList.Add(_IntKey)
                End If

                ' Seven distinct pairs end a draw, even if some of the buckets were empty.
                If _DispList.Count = 7 Then
                    _Continued = False
                End If
            Loop

            Dim _StandardList As New ArrayList

            For Each _ObjQuest As clsExamQuest In QuestList
                If Not _StandardList.Contains(_ObjQuest.Standard) Then
                    _StandardList.Add(_ObjQuest.Standard)
                End If
            Next

            ' A draw is kept only if its questions cover exactly 5 distinct standards and total 35
            ' questions. Otherwise the whole draw is discarded and repeated, so the loop ends only
            ' when the source files allow such a combination.
            If _StandardList.Count = 5 And QuestList.Count = 35 Then
                _IsRigth = False
            End If
        Loop
        Return True

    End Function

#End Region

#End Region

#End Region

End Class

#End Region

#Region "クエスチョンクラス"

Public Class clsExamQuest ' クエスチョンクラス

#Region "プロパティ"

    ''' <summary>
    ''' 試験番号
    ''' </summary>
    ''' <remarks></remarks>
    Public ExamNo As Short

    ''' <summary>
    ''' 問題 No
    ''' </summary>
    ''' <remarks></remarks>
    Public QuestNo As Short

    ''' <summary>
    ''' プロジェクトNo
    ''' </summary>
    ''' <remarks></remarks>
    Public ProjectNo As Short

    ''' <summary>
    ''' ランダムの場合はTrue
    ''' </summary>
    ''' <remarks></remarks>
    Public IsRandom As Boolean = False

    ''' <summary>
    ''' 問題格納ファイル名
    ''' </summary>
    ''' <remarks></remarks>
    Public FileName As String

    ''' <summary>
    ''' タイトル
    ''' </summary>
    ''' <remarks></remarks>
    Public Title As String = ""

    ''' <summary>
    ''' テキスト format:文字列置換は(G)⇒Ⓖ　(R)⇒®
    ''' </summary>
    ''' <remarks></remarks>
    Public Text As String = ""

    ''' <summary>
    ''' スタンダード番号
    ''' </summary>
    ''' <remarks></remarks>
    Public Standard As Short = 0

    ''' <summary>
    ''' 解答結果
    ''' </summary>
    ''' <remarks></remarks>
    Public Result As clsResult.ResultTypes = clsResult.ResultTypes.None


    ''' <summary>
    ''' 復習用の解答結果
    ''' </summary>
    ''' <remarks></remarks>
    Public ReviewResult As clsResult.ResultTypes = clsResult.ResultTypes.None

    ''' <summary>
    ''' チェック状態を保持する
    ''' </summary>
    ''' <remarks></remarks>
    Public Check As Boolean = False

    ''' <summary>
    ''' タイムアウトフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Public IsTimeOut As Boolean = False

    ''' <summary>
    ''' 未回答の場合True（init:True)
    ''' </summary>
    ''' <remarks></remarks>
    Public IsNotAnswered As Boolean = True

    ''' <summary>
    ''' マーキングフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Public Mark As Boolean = False

    ''' <summary>
    ''' ファイナルマーキングフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Public FinMark As Boolean = False

    ''' <summary>
    ''' タスク番号
    ''' </summary>
    ''' <remarks></remarks>
    Public Task As Short

    ''' <summary>
    ''' オフィスクエスチョン
    ''' </summary>
    ''' <remarks></remarks>
    Public OfficeResult As clsOfficeQuest

#End Region

#Region "プロパティ再定義"

    ''' <summary>
    ''' すべて正解の場合True
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property IsAllRight As Boolean
        Get
            ' Uses the review result when one was recorded, otherwise Result. It passes that
            ' single right-or-wrong value to a new clsResult and returns its IsRight.
            Dim _Result As New clsResult()

            If ReviewResult <> clsResult.ResultTypes.None Then
                _Result.AddResult(ReviewResult = clsResult.ResultTypes.Right)
            Else
                _Result.AddResult(Result = clsResult.ResultTypes.Right)
            End If

            Return _Result.IsRight
        End Get
    End Property

#End Region

#Region "パブリックメソッド"

#Region "クエスチョンxmlをセットする"
    ''' <summary>
    ''' クエスチョンxmlをセットする
    ''' </summary>
    ''' <param name="questXml">クエスチョン用xmlノード</param>
    ''' <param name="resultXml">リザルト用xmlノード</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetQuestXml(questXml As Xml.XmlNode, resultXml As Xml.XmlNode) As Boolean

        Try
            ' リザルト評価時は、結果が返る（"Result"など）
            If Not IsNothing(resultXml) Then
                ' When restoring, the flags come from the saved quest element. check is optional,
                ' but a missing isTimeOut, mark or finmark throws, and the method returns False.
                IsTimeOut = resultXml("isTimeOut").InnerText

                If Not IsNothing(resultXml.Attributes("check")) Then Check = resultXml.Attributes("check").Value

                Mark = resultXml.Attributes("mark").Value
                FinMark = resultXml.Attributes("finmark").Value

            Else
                QuestNo = questXml.Attributes("idx").Value
            End If

            If Not IsNothing(questXml("fname")) Then
                FileName = questXml("fname").InnerText
            End If

            Title = questXml("title").InnerText
            ' Title, text, standard and task always come from the question file, even when a saved
            ' session is being restored.
            Text = _ReplaceString(questXml("text").InnerText)
            Standard = questXml.Attributes("standard").Value
            Task = questXml.Attributes("task").Value

            ' In a random exam ProjectNo holds the draw order set by clsExam, so the file's
            ' project attribute must not replace it.
            If Not IsRandom Then
                ProjectNo = questXml.Attributes("project").Value
            End If

            If Not IsNothing(resultXml) Then

                ' A saved result or review result is left out when it was None, so its absence
                ' restores None. Present text is converted back to the enum from what GetResultXml
                ' wrote.
                If Not IsNothing(resultXml("result")) Then
                    Result = resultXml("result").InnerText
                Else
                    Result = clsResult.ResultTypes.None
                End If

                If Not IsNothing(resultXml("reviewResult")) Then
                    ReviewResult = resultXml("reviewResult").InnerText
                Else
                    ReviewResult = clsResult.ResultTypes.None
                End If
            End If

            Dim _Type As Type = Me.GetType()
            ' The answer-checking object is created by reflection from a type named
            ' Q{ExamNo}_{QuestNo:00} in this class's namespace; exam 2, question 5 gives Q2_05. If
            ' no such type exists, Type.GetType returns Nothing, CreateInstance throws, and the
            ' method returns False.
            Dim _OfficeType As Type = Type.GetType(String.Format("{0}.Q{1}_{2:00}", _Type.Namespace, Me.ExamNo, Me.QuestNo))

            OfficeResult = Activator.CreateInstance(_OfficeType)

        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return False
        End Try

        Return True
    End Function
#End Region

#Region "文字列を置き換える"

    ''' <summary>
    ''' 文字列を置き換える
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function _ReplaceString(value As String) As String
        Dim _Value As String = value

        ' For example, "Name(R)" becomes "Name®".
        _Value = _Value.Replace("(G)", "Ⓖ")
        _Value = _Value.Replace("(R)", "®")

        Return _Value
    End Function

#End Region

#Region "クエスチョン用xmlを返す"
    ''' <summary>
    ''' クエスチョン用xmlを返す
    ''' </summary>
    ''' <param name="document"></param>
    ''' <param name="isGetReview">復習結果を含める場合True</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetResultXml(document As Xml.XmlDocument, isGetReview As Boolean) As Xml.XmlElement
        Dim _QuestInfo As Xml.XmlElement = document.CreateElement("quest")
        _QuestInfo.SetAttribute("examNo", CStr(ExamNo))
        _QuestInfo.SetAttribute("questNo", CStr(QuestNo))
        _QuestInfo.SetAttribute("projectNo", CStr(ProjectNo))
        ' check, mark and finmark are written as True or False text, which SetQuestXml converts
        ' back to Boolean.
        _QuestInfo.SetAttribute("check", CStr(Check))
        _QuestInfo.SetAttribute("mark", CStr(Mark))
        _QuestInfo.SetAttribute("finmark", CStr(FinMark))

        ' パフォーマンスカウンタ使用時タイムアウトフラグ
        Dim _TimeOutElement As Xml.XmlElement = document.CreateElement("isTimeOut")
        ' isTimeOut is always written. result and reviewResult are left out when they are None,
        ' and SetQuestXml reads their absence back as None.
        _TimeOutElement.InnerText = CStr(IsTimeOut)
        _QuestInfo.AppendChild(_TimeOutElement)

        ' 結果
        If Result <> clsResult.ResultTypes.None Then
            Dim _ResultElement As Xml.XmlElement = document.CreateElement("result")
            _ResultElement.InnerText = CStr(Result)
            _QuestInfo.AppendChild(_ResultElement)
        End If

        ' 復習結果
        If ReviewResult <> clsResult.ResultTypes.None And isGetReview Then
            Dim _ReviewResult As Xml.XmlElement = document.CreateElement("reviewResult")
            _ReviewResult.InnerText = CStr(ReviewResult)
            _QuestInfo.AppendChild(_ReviewResult)
        End If

        Return _QuestInfo
    End Function
#End Region

#Region "ファイルを作成する"

    ''' <summary>
    ''' ファイルを作成する
    ''' </summary>
    ''' <param name="isForce">上書きする場合True（初期値:False)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeTempFile(Optional isForce As Boolean = False) As Boolean
        Dim _ExamFileName As String
        Dim _FileName As String = Me.FileName

        _ExamFileName = clsMosBase.ExamFileName(_FileName, ExamNo)

        ' Nothing happens when the question has no file name or the source file is missing. The
        ' temp folder is created as needed, and an existing temp copy is replaced only when
        ' isForce is True; otherwise it is kept.
        If Not IsNothing(_FileName) Then

            ' 元ファイル
            Dim _ExamFilePath As String = clsMosBase.GetExamFilePath(ExamNo, _FileName)

            ' テンポラリファイル
            Dim _TempFilePath As String = Path.Combine(clsMosBase.ExamTempFolderPath(ExamNo, QuestNo), _ExamFileName)

            ' ファイルが存在する場合のみ作成する
            If File.Exists(_ExamFilePath) Then

                ' テンポラリケースフォルダがない場合は作成する
                Directory.CreateDirectory(clsMosBase.ExamTempFolderPath(ExamNo, QuestNo))

                ' テンポラリファイルが存在しない、または上書きフラグ（強制上書き）がTrueの場合
                If Not File.Exists(_TempFilePath) Or isForce Then
                    ' テンポラリファイル生成
                    File.Copy(_ExamFilePath, _TempFilePath, True)

                End If
            End If
        End If

        ' Returns True whether or not a file was copied. File errors are not caught here and reach
        ' the caller.
        Return True

    End Function

#End Region

#Region "ケースファイルを作成する"

    ''' <summary>
    '''  ケースファイルを作成する
    ''' </summary>
    ''' <param name="studyFolderPath">STUDYフォルダパス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeExamFile(studyFolderPath As String) As Boolean
        Dim _ExamFileName As String
        Dim _FileName As String = Me.FileName

        _ExamFileName = clsMosBase.ExamFileName(_FileName, ExamNo)

        ' Copies the temp file into the study folder only when the temp file exists and the study
        ' copy does not, so MakeTempFile must run first and an existing study file is never
        ' replaced. The copy's last write time is then set to now, because File.Copy keeps the
        ' temp file's time.
        If Not IsNothing(_FileName) Then

            ' ケース用テンポラリファイル
            Dim _TempFilePath As String = Path.Combine(clsMosBase.ExamTempFolderPath(ExamNo, QuestNo), _ExamFileName)

            ' ケースファイル
            Dim _ExamFilePath As String = Path.Combine(studyFolderPath, _ExamFileName)

            ' ケース用テンポラリファイルがあり、ケースファイルがない場合に生成する
            If File.Exists(_TempFilePath) AndAlso Not File.Exists(_ExamFilePath) Then

                ' ケースファイルをコピーする
                File.Copy(_TempFilePath, _ExamFilePath, True)

                ' タイムスタンプを更新する
                File.SetLastWriteTime(_ExamFilePath, DateTime.Now)

            End If
        End If

        Return True

    End Function

#End Region

#End Region

End Class

#End Region
