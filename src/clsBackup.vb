' Keeps a single in-progress exam session in backup.xml in the history folder so it can be
' resumed. The constructor loads that file once into xmlDoc, and every Read method then works on
' that in-memory document. WriteBackupXml clears the document, rebuilds it and saves it back. The
' saved layout is an exam element followed by a questContainer element, whose attributes hold the
' review mode, the current container index and the random flag and whose children are the
' containers. To restore a session, ReadBackupXml is called first and its exam is passed to
' ReadBackupContainerListXml.
Imports System.Xml

Public Class clsBackup

    ' Static
    Private Shared _FilePath As String = IO.Path.Combine(clsMosBase.GetHistoryFolderPath, "backup.xml")

    ' Member
    Private xmlDoc As XmlDocument = Nothing

    ' Function
    Public Sub New()
        ' Loaded only once here, so a later DeleteBackupXml does not refresh this copy; when the
        ' load gives Nothing, every method returns its failure value.
        Me.xmlDoc = clsXml.LoadXml(_FilePath, True)
    End Sub

    Public Shared Function IsExist() As Boolean
        Return IO.File.Exists(_FilePath)
    End Function

    Public Shared Function DeleteBackupXml() As Boolean
        ' File.Delete does not treat a missing file as an error, so True comes back in that case
        ' too; other I/O errors are not caught and reach the caller.
        IO.File.Delete(_FilePath)

        Return True
    End Function

    Public Function ReadBackupXml() As clsExam
        Dim exam As clsExam = Nothing

        If IsNothing(Me.xmlDoc) = True Then
            Return Nothing
        End If

        Try
            Dim examXmlList As New List(Of XmlNode)

            ' Loads the text file of each exam from 1 to ExamQty, so list position N-1 holds the
            ' root of exam N; SetQuestXml and SetExamXml index into this list.
            For index As Short = 1 To clsMosBase.ExamQty
                Dim allXmlDoc As XmlDocument
                allXmlDoc = clsXml.LoadXml(clsMosBase.GetExamTextFilePath(index), False)

                examXmlList.Add(clsXml.GetRootNode(allXmlDoc))
            Next

            Dim rootNode As XmlNode
            rootNode = clsXml.GetRootNode(Me.xmlDoc)

            ' Only the first exam child is used because of the Exit For; if there is none, exam
            ' stays Nothing and Nothing is returned.
            For Each childNode As XmlNode In rootNode
                If childNode.Name = "exam" Then
                    exam = New clsExam

                    If exam.SetResultQuestList(childNode) = False Then
                        Return Nothing
                    End If

                    If exam.SetQuestXml(examXmlList, childNode) = False Then
                        Return Nothing
                    End If

                    Exit For
                End If
            Next

            ' Random選択時は通常のExamからSetされる
            If IsNothing(exam) = False AndAlso exam.ExamNo <> clsMosBase.ExamRandomNo Then
                ' ExamNo is 1-based and the list is 0-based, so ExamNo 3 reads examXmlList(2).
                If exam.SetExamXml(examXmlList(exam.ExamNo - 1)) = False Then
                    Return Nothing
                End If
            End If

        Catch ex As Exception
            ' Any exception ends in Nothing here, whereas the other Read methods catch only
            ' XmlException.
            Console.WriteLine(ex.Message)
            Return Nothing
        End Try

        Return exam
    End Function

    Public Function ReadBackupContainerListXml(ByRef exam As clsExam) As List(Of clsExamQuestContainer)
        Dim questContainerList As New List(Of clsExamQuestContainer)

        If IsNothing(Me.xmlDoc) = True Then
            Return Nothing
        End If

        Try
            ' Rootノード取得
            Dim rootNode As XmlNode
            rootNode = clsXml.GetRootNode(Me.xmlDoc)

            ' Questノード取得
            Dim questContainerNode As XmlNode
            ' Only XmlException is caught in this method, so other failures, such as a missing
            ' questContainer element, reach the caller.
            questContainerNode = rootNode.Item("questContainer")

            ' Quest設定
            For Each childNode As XmlNode In questContainerNode
                If childNode.Name = "container" Then
                    Dim container As New clsExamQuestContainer

                    ' The exam from ReadBackupXml is handed to each container; a single failing
                    ' container discards the whole list.
                    If container.SetQuestXml(exam, childNode) = False Then
                        Return Nothing
                    End If

                    questContainerList.Add(container)
                End If
            Next
        Catch ex As XmlException
            Console.WriteLine(ex.Message)
            Return Nothing
        End Try

        Return questContainerList
    End Function

    Public Function ReadBackupReviewModeXml() As velrovikExam.ReviewModes
        If IsNothing(Me.xmlDoc) = True Then
            Return velrovikExam.ReviewModes.None
        End If

        Dim reviewMode As velrovikExam.ReviewModes

        Try
            ' Rootノード取得
            Dim rootNode As XmlNode
            rootNode = clsXml.GetRootNode(Me.xmlDoc)

            ' Questノード取得
            Dim questContainerNode As XmlNode
            questContainerNode = rootNode.Item("questContainer")

            ' WriteBackupXml stores the enum as its numeric text, so CInt restores the same value.
            reviewMode = CInt(questContainerNode.Attributes("reviewMode").Value)
        Catch ex As XmlException
            Console.WriteLine(ex.Message)
            Return velrovikExam.ReviewModes.None
        End Try

        Return reviewMode
    End Function

    Public Function ReadBackupRandomModeXml() As Boolean
        If IsNothing(Me.xmlDoc) = True Then
            Return False
        End If

        Dim randomMode As Boolean

        Try
            ' Rootノード取得
            Dim rootNode As XmlNode
            rootNode = clsXml.GetRootNode(Me.xmlDoc)

            ' Questノード取得
            Dim questContainerNode As XmlNode
            questContainerNode = rootNode.Item("questContainer")

            ' WriteBackupXml stores the Boolean in its text form, which CBool parses back.
            randomMode = CBool(questContainerNode.Attributes("randomMode").Value)
        Catch ex As XmlException
            Console.WriteLine(ex.Message)
            ' Nothing converts to False for a Boolean result.
            Return Nothing
        End Try

        Return randomMode
    End Function

    Public Function ReadBackupQuestContainerIndexXml() As Integer
        If IsNothing(Me.xmlDoc) = True Then
            Return 0
        End If

        Dim questContainerIndex As Integer

        Try
            ' Rootノード取得
            Dim rootNode As XmlNode
            rootNode = clsXml.GetRootNode(Me.xmlDoc)

            ' Questノード取得
            Dim questContainerNode As XmlNode
            questContainerNode = rootNode.Item("questContainer")

            questContainerIndex = CInt(questContainerNode.Attributes("questContainerIndex").Value)
        Catch ex As XmlException
            Console.WriteLine(ex.Message)
            ' Nothing converts to 0 for an Integer result, the same value as the missing-document
            ' case.
            Return Nothing
        End Try

        Return questContainerIndex
    End Function

    Public Function WriteBackupXml(exam As clsExam, questContainerList As List(Of clsExamQuestContainer), reviewMode As velrovikExam.ReviewModes, questContainerIndex As Integer) As Boolean
        Dim ret As Boolean = True

        ' Member変数初期化チェック
        If IsNothing(Me.xmlDoc) = True Then
            Return False
        End If

        Try
            '--- Examエレメント追加 ---
            ' Rootノード取得
            Dim rootNode As XmlNode
            rootNode = clsXml.GetRootNode(Me.xmlDoc)

            ' A new or empty backup file may have no root, so an element named root is created.
            If IsNothing(rootNode) = True Then
                ' Rootノードが存在しない場合、新規に作成し追加
                rootNode = Me.xmlDoc.CreateElement("root")
                Me.xmlDoc.AppendChild(rootNode)
            End If

            ' 全子要素を削除
            rootNode.RemoveAll()

            ' RemoveAll above drops the previous exam, the containers and the root's own
            ' attributes, so each save fully replaces the earlier backup.
            Dim examElement As XmlElement
            ' clsHistory.WriteDataXml calls this same method with False instead of True.
            examElement = exam.GetResultXml(Me.xmlDoc, True)

            ' Rootに追加
            rootNode.AppendChild(examElement)

            '--- QuestContainerエレメント追加 ---
            ' QuestContainer作成
            Dim questContainerElement As XmlElement
            questContainerElement = Me.xmlDoc.CreateElement("questContainer")

            ' 属性設定
            questContainerElement.SetAttribute("reviewMode", reviewMode)
            ' These three attributes are what ReadBackupReviewModeXml,
            ' ReadBackupQuestContainerIndexXml and ReadBackupRandomModeXml read back.
            questContainerElement.SetAttribute("questContainerIndex", questContainerIndex)
            questContainerElement.SetAttribute("randomMode", exam.IsRandom)

            ' QuestエレメントをQuestContainerへ追加
            For indexContainer As Integer = 0 To questContainerList.Count - 1
                Dim quest As XmlElement = questContainerList.Item(indexContainer).GetResultXml(Me.xmlDoc)
                ' idx is 1-based, so the container at list position 0 is written with idx 1.
                quest.SetAttribute("idx", indexContainer + 1)
                questContainerElement.AppendChild(quest)
            Next

            ' Rootに追加
            rootNode.AppendChild(questContainerElement)

            ' The file is written only after the whole tree is rebuilt; an XmlException raised
            ' earlier leaves the file unchanged, although xmlDoc may already be cleared.
            Me.xmlDoc.Save(_FilePath)
        Catch ex As XmlException
            Console.WriteLine(ex.Message)
            ret = False
        End Try

        Return ret
    End Function
End Class
