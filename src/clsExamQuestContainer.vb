' Links one exam question, read from XML, to the matching clsExamQuest in an exam's question list,
' and writes that link back out as XML. SetQuestXml stores the 1-based questIndex attribute as a
' 0-based index, and GetResultXml adds 1 back. GetResultXml reads ExamQuest, so SetQuestXml must
' first have found a match.
Imports System.Xml

Public Class clsExamQuestContainer

    '問題データ
    Public QuestIndex As Integer
    Public ExamQuest As clsExamQuest = Nothing

    Public Function SetQuestXml(ByRef exam As clsExam, ByVal questXml As XmlNode) As Boolean
        Try
            ' A questIndex of "3" is stored as 2.
            QuestIndex = CInt(questXml.Attributes("questIndex").Value) - 1

            Dim questelm As XmlElement = questXml("quest")
            Dim examNo As Short = CShort(questelm.Attributes("examNo").Value)
            Dim questNo As Short = CShort(questelm.Attributes("questNo").Value)

            ' The scan keeps the first question whose exam and question numbers both match. If
            ' nothing matches, ExamQuest is left as it was and the function still returns True.
            For i As Integer = 0 To exam.QuestList.Count - 1
                If exam.QuestList(i).ExamNo = examNo And exam.QuestList(i).QuestNo = questNo Then
                    ExamQuest = exam.QuestList(i)
                    Exit For
                End If
            Next

        Catch e As Exception
            Console.WriteLine(e.Message)
            Return False
        End Try

        Return True

    End Function

    Public Function GetResultXml(ByVal document As XmlDocument) As XmlElement
        Dim containerXml As XmlElement = document.CreateElement("container")
        containerXml.SetAttribute("questIndex", CStr(QuestIndex + 1))

        Dim questxml As XmlElement = document.CreateElement("quest")
        questxml.SetAttribute("examNo", CStr(ExamQuest.ExamNo))
        questxml.SetAttribute("questNo", CStr(ExamQuest.QuestNo))
        containerXml.AppendChild(questxml)
        Return containerXml

    End Function

End Class
