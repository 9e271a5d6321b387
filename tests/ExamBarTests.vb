Imports System.IO
Imports System.Reflection
Imports MOS2016

' The tests share the desktop's study-documents folder and the history folder, and open forms.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The exam bar opened as the start menu opens it after its checks: the menu's study folder is
''' open, its Exam is set, and the default instance of velrovikExam is shown, so its Load builds the
''' task list, starts the clock and opens the first project in the Excel stand-in.
''' </summary>
Public Class ExamBarTests
    Implements IDisposable

    Private Shared ReadOnly _AppData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    Private Shared ReadOnly _HistoryFolder As String = Path.Combine(_AppData, clsMos.HistoryFolderName)
    Private Shared ReadOnly _MadeHistoryFolder As Boolean = Not Directory.Exists(_HistoryFolder)
    Private ReadOnly _Menu As velrovikStartMenu
    Private _Bar As velrovikExam

    Shared Sub New()
        AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf _RemoveHistoryFolder
        AddHandler AppDomain.CurrentDomain.ProcessExit, AddressOf _RemoveHistoryFolder
    End Sub

    ''' <summary>Removes the history folder at the end of the run if the tests made it.</summary>
    Private Shared Sub _RemoveHistoryFolder(sender As Object, e As EventArgs)
        If Not _MadeHistoryFolder OrElse Not Directory.Exists(_HistoryFolder) Then Return
        Directory.Delete(_HistoryFolder, True)
        Dim parent As String = Path.Combine(_AppData, clsMos.HistoryFolderName.Split("\"c)(0))
        If Directory.Exists(parent) AndAlso Not Directory.EnumerateFileSystemEntries(parent).Any() Then Directory.Delete(parent)
    End Sub

    Public Sub New()
        _Menu = Global.MOS2016.My.MyProject.Forms.velrovikStartMenu
        Assert.True(_Menu.StudyFolder.Open())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _Bar IsNot Nothing Then
            _Bar.Hide()
            _Bar.Close()
        End If
        Global.MOS2016.My.MyProject.Forms.velrovikExam = Nothing
        _Menu.StudyFolder.Close()
        Global.MOS2016.My.MyProject.Forms.velrovikStartMenu = Nothing
        clsBackup.DeleteBackupXml()
        For Each folder In {"temp", "backup"}
            If Directory.Exists(Path.Combine(_HistoryFolder, folder)) Then Directory.Delete(Path.Combine(_HistoryFolder, folder), True)
        Next
    End Sub

    Private Shared Function _Field(Of T)(bar As velrovikExam, name As String) As T
        Return CType(GetType(velrovikExam).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(bar), T)
    End Function

    Private Function _Open(exam As clsExam, mode As velrovikExam.ReviewModes) As velrovikExam
        _Menu.Exam = exam
        Global.MOS2016.My.MyProject.Forms.velrovikExam.ReviewMode = mode
        _Bar = Global.MOS2016.My.MyProject.Forms.velrovikExam
        _Bar.Show()
        Return _Bar
    End Function

    Private Function _Containers() As List(Of clsExamQuestContainer)
        Return _Field(Of List(Of clsExamQuestContainer))(_Bar, "_QuestContainerList")
    End Function

    Private Function _OpenBook() As String
        Return _Field(Of clsExcelWindow)(_Bar, "_OfcApp").App.ActiveWorkbook.FullName
    End Function

    <Fact>
    Public Sub NewExam_TakesEveryTask_CountsDownFromNow()
        Dim exam As New clsExam
        Assert.True(exam.SetQuest(1))
        Dim before As Date = Date.Now

        _Open(exam, velrovikExam.ReviewModes.None)

        Assert.True(_Bar.IsFormLoaded)
        Assert.Equal(Enumerable.Range(0, 35), _Containers().Select(Function(c) c.QuestIndex))
        Assert.Equal(exam.QuestList, _Containers().Select(Function(c) c.ExamQuest))
        Assert.InRange(exam.StartDate, before, Date.Now)
        Assert.Matches("^ (50:00|49:[0-5]\d) $", _Bar.ExamTime.GetTimeString())
        Assert.Equal("第1回模擬試験", _Bar.lblTitle.Text)
        Assert.Equal(Path.Combine(_Menu.StudyFolder.Path, "mogi1-kadai1.xlsx"), _OpenBook())
        Assert.True(clsBackup.IsExist())
    End Sub

    ''' <summary>
    ''' Exam 1's projects hold tasks 1-5, 6-11, 12-18, 19-22, 23-26, 27-30 and 31-35. Task 8 is
    ''' wrong, project 3 is checked and task 24 flagged; a review takes every task of each project
    ''' that holds a task the mode picks, keeps the exam's start date and carries on its review time
    ''' (here counting up, the timer being off).
    ''' </summary>
    <Theory>
    <InlineData(velrovikExam.ReviewModes.Miss, "2", 2)>
    <InlineData(velrovikExam.ReviewModes.CheckOn, "3", 3)>
    <InlineData(velrovikExam.ReviewModes.CheckOff, "1,2,4,5,6,7", 1)>
    <InlineData(velrovikExam.ReviewModes.Mark, "5", 5)>
    <InlineData(velrovikExam.ReviewModes.Number, "1,2,3,4,5,6,7", 3)>
    Public Sub Review_TakesWholeProjectsOfThePickedTasks(mode As velrovikExam.ReviewModes, projects As String, openedProject As Integer)
        Dim exam As New clsExam
        Assert.True(exam.SetQuest(1))
        For Each quest In exam.QuestList
            quest.Result = If(quest.QuestNo = 8, clsResult.ResultTypes.Miss, clsResult.ResultTypes.Right)
            quest.Check = quest.ProjectNo = 3
            quest.Mark = quest.QuestNo = 24
        Next
        exam.StartQuestIndex = 11
        exam.StartDate = New Date(2026, 1, 2, 3, 4, 5)
        exam.NoUseTimeCount = True
        exam.ReviewTime = New Date(600 * TimeSpan.TicksPerSecond)

        _Open(exam, mode)

        Dim picked = projects.Split(","c).Select(Function(p) CShort(p)).ToList()
        Dim expected = Enumerable.Range(0, 35).Where(Function(i) picked.Contains(exam.QuestList(i).ProjectNo))
        Assert.Equal(expected, _Containers().Select(Function(c) c.QuestIndex))
        Assert.Equal(New Date(2026, 1, 2, 3, 4, 5), exam.StartDate)
        Assert.Matches("^ 10:0\d $", _Bar.ExamTime.GetTimeString())
        Assert.Equal(Path.Combine(_Menu.StudyFolder.Path, String.Format("mogi1-kadai{0}.xlsx", openedProject)), _OpenBook())
    End Sub

    ''' <summary>
    ''' An interrupted random review resumes from backup.xml, as velrovikStartMenu_Shown reads it:
    ''' its task list, review mode, project and random mode, its start date and time.
    ''' </summary>
    <Fact>
    Public Sub Restore_TakesTheBarStateFromTheBackup()
        Dim drawn As New clsExam
        Assert.True(drawn.SetQuest(clsMosBase.ExamRandomNo))
        drawn.StartDate = New Date(2026, 1, 2, 3, 4, 5)
        drawn.ReviewTime = New Date(300 * TimeSpan.TicksPerSecond)
        ' Projects 2 and 3 of the draw; the learner was on project 3.
        Dim saved = Enumerable.Range(0, 35).Where(Function(i) drawn.QuestList(i).ProjectNo = 2 Or drawn.QuestList(i).ProjectNo = 3).Select(Function(i) New clsExamQuestContainer With {.QuestIndex = i, .ExamQuest = drawn.QuestList(i)}).ToList()
        Dim projectStart As Integer = saved.FindIndex(Function(c) c.ExamQuest.ProjectNo = 3)
        Assert.True(New clsBackup().WriteBackupXml(drawn, saved, velrovikExam.ReviewModes.Mark, projectStart))
        Dim exam As clsExam = New clsBackup().ReadBackupXml()

        _Open(exam, velrovikExam.ReviewModes.None)

        Assert.Equal(velrovikExam.ReviewModes.Mark, _Bar.ReviewMode)
        Assert.True(exam.IsRandom)
        Assert.Equal("ランダム試験", _Bar.lblTitle.Text)
        Assert.Equal(saved.Select(Function(c) Tuple.Create(c.QuestIndex, c.ExamQuest.ExamNo, c.ExamQuest.QuestNo)),
                     _Containers().Select(Function(c) Tuple.Create(c.QuestIndex, c.ExamQuest.ExamNo, c.ExamQuest.QuestNo)))
        Assert.All(_Containers().Take(projectStart), Sub(c) Assert.False(c.ExamQuest.IsNotAnswered))
        Assert.True(_Containers()(projectStart).ExamQuest.IsNotAnswered)
        Dim first As clsExamQuest = _Containers()(projectStart).ExamQuest
        Dim categories As New clsExamQuestCategoryList
        categories.SetCategoryList(first.ExamNo)
        Assert.Equal(Path.Combine(_Menu.StudyFolder.Path, clsMosBase.ExamFileName("x.xlsx", first.ExamNo, categories.GetCategory(first.QuestNo).CategoryNo)), _OpenBook())
        Assert.Equal(New Date(2026, 1, 2, 3, 4, 5), exam.StartDate)
        Assert.Matches("^ 45:0\d $", _Bar.ExamTime.GetTimeString())
    End Sub

End Class
