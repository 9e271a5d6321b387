' Runs one exam or review session as a strip docked at the bottom of the screen, while an external
' application driven through _OfcApp holds each project's working file. Load builds or restores
' _QuestContainerList, and _QuestStart opens the application. RefreshProject lays out one project
' at a time: an overview tab, up to seven task tabs, and a file taken from the study folder, the
' history backup folder, a history review file or a template. Task tabs and arrows move
' _QuestCurrentNum inside the project, and PbpExamNext_Click parks the finished file and advances
' _QuestStartNum. Three timers count time, keep windows tiled and write the resume backup.
Option Explicit On
Option Strict On
Imports Microsoft.Office.Interop

Public Class velrovikExam

#Region "変数"

    ''' <summary>
    ''' IsReview is true for every mode but None, and IsSeparate for every mode but None and Number;
    ''' _IsReviewQuest uses the mode to pick which projects enter the container list, with None and
    ''' Number picking every task.
    ''' </summary>
    Public Enum ReviewModes
        None '通常試験
        Miss '復習-× 
        CheckOn '復習-チェック有
        CheckOff '復習-チェック無
        Number '復習-問題番号
        Mark '復習-マークアップ
    End Enum

    ''' <summary>
    ''' Default instance taken from My.Forms in the constructor; its Exam carries the flags, times
    ''' and start date this form reads and writes, and its StudyFolder gives the folder that holds
    ''' the working files.
    ''' </summary>
    Private _StartMenu As velrovikStartMenu
    Private _InstructionForm As velrovikExamInstruction
    ''' <summary>
    ''' Compared with _OfcApp.TopOfficeHwnd in _setForegroundOfficeWindow; the application is
    ''' brought forward after a dialog only when the two handles are equal.
    ''' </summary>
    Private _ForegroundWindowHandle As IntPtr
    ''' <summary>
    ''' Becomes True once the user chooses to keep working after the time-out dialog, so that dialog
    ''' is not shown again; the value is then passed to SetMark when scoring.
    ''' </summary>
    Private _IsTimeOutChecked As Boolean = False
    ''' <summary>
    ''' Last write time seen on the current study file; timOfficeSaveCheck_Tick writes a backup
    ''' whenever the file's time differs from it. Its default Date value differs from a real file
    ''' time, so the first tick that finds the file also writes a backup.
    ''' </summary>
    Private _LastWriteTime As Date
    ''' <summary>
    ''' Deadline for the next periodic backup, moved one minute ahead by _SetNextBackupTime after
    ''' each backup write.
    ''' </summary>
    Private _nextBackupTime As Date = Nothing
    ''' <summary>
    ''' Set at the end of Load and cleared on FormClosed; _QuestStart makes the form visible only
    ''' while this is False, so the call made by a reset leaves visibility alone.
    ''' </summary>
    Public IsFormLoaded As Boolean = False
    Public ReviewMode As ReviewModes = ReviewModes.None
    Public DefaultInstructionFormHeight As Integer
    ''' <summary>
    ''' Shown by _ExamEnd with one step per container, and closed by the callers only after the
    ''' switch to the result form.
    ''' </summary>
    Private _ProgressBarForm As New velrovikExamProgressBar
    ''' <summary>
    ''' Created in the constructor from the type clsMos.GetOfficeType returns; every open, close,
    ''' save, tile and enable step on the external application goes through it.
    ''' </summary>
    Private _OfcApp As clsOfficeWindow
    ''' <summary>
    ''' Disposed and rebuilt each time the list is shown, so SetData always receives the current
    ''' container list; timExamCount_Tick mirrors the clock into its lblTime.
    ''' </summary>
    Public ExamListForm As New velrovikExamList
    Public ExamTime As clsExamTimer

    ''' <summary>問題コンテナ</summary>
    Private _QuestContainerList As New List(Of clsExamQuestContainer)
    ''' <summary>
    ''' Index into _QuestContainerList that _NowQuest reads. RefreshProject sets it to the project's
    ''' first container, and _QuestStart writes it into the resume backup.
    ''' </summary>
    Private _QuestContainerIndex As Integer = 0
    Private _QuestStartTime As Date = Nothing

    ''' <summary>
    ''' Category table for one ExamNo. RefreshProject rebuilds it for the project on screen.
    ''' _ClsQuestCategory holds the entry for the current task: its CategoryNo goes into every
    ''' working-file name and its Template names the blank project file.
    ''' </summary>
    Private _QuestCategoryList As New clsExamQuestCategoryList
    Private _ClsQuestCategory As clsExamQuestCategory

    ''' <summary>問題開始番号</summary>
    Private _QuestStartNum As Integer = 0
    ''' <summary>問題終了番号</summary>
    Private _QuestEndNum As Integer = 0
    ''' <summary>
    ''' Container index of the task tab on screen: task tab N sets it to _QuestStartNum + N - 1, and
    ''' the arrow buttons move it by one between _QuestStartNum and _QuestEndNum.
    ''' </summary>
    Private _QuestCurrentNum As Integer = 0
    ''' <summary>問題数</summary>
    Private _QuestCurrentCnt As Integer = 0
    ''' <summary>プロジェクト問題数</summary>
    Public ProjectCnt As Integer = 1
    ''' <summary>
    ''' Timestamp part of the history review file names: the start date as yyyyMMddHHmmss, or
    ''' Exam.StartDateStr when that is set; RefreshProject and _removeHistoryFileToBackup fill it.
    ''' </summary>
    Public timeStr As String

#End Region

#Region "プロパティ"
    Public ReadOnly Property IsReview As Boolean
        Get
            Return Not (Me.ReviewMode = ReviewModes.None)
        End Get
    End Property

    ''' <summary>
    ''' Passed to each OfficeResult.Initialize; true for the Miss, CheckOn, CheckOff and Mark
    ''' reviews, false for a normal exam and for a Number review.
    ''' </summary>
    Public ReadOnly Property IsSeparate As Boolean
        Get
            Return (Me.ReviewMode <> ReviewModes.None) And (Me.ReviewMode <> ReviewModes.Number)
        End Get
    End Property

    ''' <summary>
    ''' Task of the container at _QuestContainerIndex. The list must not be empty, since List.Item
    ''' throws ArgumentOutOfRangeException for an index outside it.
    ''' </summary>
    Private ReadOnly Property _NowQuest As clsExamQuest
        Get
            Return Me._QuestContainerList.Item(Me._QuestContainerIndex).ExamQuest
        End Get
    End Property

    ''' <summary>
    ''' First task of the project on screen (at _QuestStartNum). The per-project hooks BeforeProject
    ''' and AfterProject are called on it, not on the selected task.
    ''' </summary>
    Private ReadOnly Property _NowCategoryQuest As clsExamQuest
        Get
            Return Me._QuestContainerList.Item(Me._QuestStartNum).ExamQuest
        End Get
    End Property

    Private Sub _SetNextBackupTime()
        ' Example: a backup written at 10:00:30 moves the deadline to 10:01:30.
        Me._nextBackupTime = DateTime.Now + New TimeSpan(0, 1, 0)
    End Sub


#End Region

#Region "メソッド"

    Public Sub New()
        MyBase.New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        'アプリケーションアイコンの設定
        Me.Icon = clsMosBase.GetMainIcon
        'MOSアプリケーション名の設定
        Me.Text = clsMos.AppConstName
        'デフォルトの手順フォームの高さ
        DefaultInstructionFormHeight = 0
        ' Activator.CreateInstance needs a public parameterless constructor on the returned type,
        ' and DirectCast throws InvalidCastException when that type does not derive from
        ' clsOfficeWindow.
        _OfcApp = DirectCast(Activator.CreateInstance(clsMos.GetOfficeType()), clsOfficeWindow)
        'ボタンのデフォルトの画像ファイルを設定
        Me.pbpStop.SetImageFiles("btn_stop.png", "btn_stop_on.png", False)
        Me.pbpReset.SetImageFiles("btn_reset.png", "btn_reset_on.png", False)
        Me.pbpExit.SetImageFiles("btn_exam_exit.png", "btn_exam_exit_on.png", False)
        Me.pbpPreTask.SetImageFiles("btn_pretask.png", "btn_pretask_on.png", False)
        Me.pbpNextTask.SetImageFiles("btn_nexttask.png", "btn_nexttask_on.png", False)
        Me.pbpHusen.SetImageFiles("btn_husen.png", "btn_husen_on.png", False)
        Me.pbpKanryo.SetImageFiles("btn_kanryo.png", "btn_kanryo_on.png", False)
        Me.pbpAnime.SetImageFiles("btn_anime.png", "btn_anime_on.png", False)
        Me.pbpExamNext.SetImageFiles("btn_exam_next.png", "btn_exam_next_on.png", False)
        Me.pbpSaiten.SetImageFiles("btn_saiten.png", "btn_saiten_on.png", False)
        Me.pbpExamList.SetImageFiles("btn_kadailists.png", "btn_kadailists_on.png", False)
        Me.pbpPreOverview.SetImageFiles("btn_pretask.png", "btn_pretask_on.png", False)
        Me.pbpNextOverview.SetImageFiles("btn_nexttask.png", "btn_nexttask_on.png", False)

        ' upt0 is the project overview tab and upt1 to upt7 are task tabs. Seven is the most tasks
        ' RefreshProject can show for one project, and other methods find the tabs by the string
        ' "upt" & number, so the names must keep that form.
        Me.upt0.init("プロジェクトの概要", "btn_result_quest_case_right.png", "btn_result_quest_case_right.png", True, True)
        Me.upt1.init("タスク（１）", "btn_result_quest_case_right.png", "btn_result_quest_case_miss.png", False, False)
        Me.upt2.init("タスク（２）", "btn_result_quest_case_right.png", "btn_result_quest_case_miss.png", False, False)
        Me.upt3.init("タスク（３）", "btn_result_quest_case_right.png", "btn_result_quest_case_miss.png", False, False)
        Me.upt4.init("タスク（４）", "btn_result_quest_case_right.png", "btn_result_quest_case_miss.png", False, False)
        Me.upt5.init("タスク（５）", "btn_result_quest_case_right.png", "btn_result_quest_case_miss.png", False, False)
        Me.upt6.init("タスク（６）", "btn_result_quest_case_right.png", "btn_result_quest_case_miss.png", False, False)
        Me.upt7.init("タスク（７）", "btn_result_quest_case_right.png", "btn_result_quest_case_miss.png", False, False)

        ' The answer and scoring buttons stay hidden for the whole session when the exam disables
        ' them; RefreshNextPrev also checks UseAnswer before showing pbpAnime again.
        _StartMenu = My.Forms.velrovikStartMenu
        If _StartMenu.Exam.UseAnswer = False Then
            pbpAnime.Visible = False
        End If
        If _StartMenu.Exam.UseResult = False Then
            pbpSaiten.Visible = False
        End If
        ' pbpExamList starts hidden; otherwise the list is reached from the last project through
        ' PbpExamNext_Click.
        pbpExamList.Visible = False

        ' Load is wired here rather than with Handles, so the handler is attached once for each
        ' form instance.
        AddHandler Me.Load, AddressOf velrovikExam_Load
    End Sub

    ''' <summary>
    ''' Builds the task list for the review mode, or reads it back from the backup of an
    ''' interrupted exam, starts the exam clock and the timers, and opens the first project.
    ''' </summary>
    Private Sub velrovikExam_Load(sender As Object, e As EventArgs)
        Dim exam As clsExam = _StartMenu.Exam
        ' A backup exists only while an exam is interrupted, so it means this is a resumed exam.
        Dim isRestore As Boolean = clsBackup.IsExist

        If isRestore Then
            Dim backup As New clsBackup
            ' A restore reads back the containers, the mode, the position and the random flag, so
            ' the review mode set by the caller is replaced by the saved one. The timer and
            ' project-change writes store _QuestStartNum, so a resume usually opens at the first
            ' task of the project that was on screen.
            Me._QuestContainerList = backup.ReadBackupContainerListXml(exam)
            Me.ReviewMode = backup.ReadBackupReviewModeXml()
            Me._QuestContainerIndex = backup.ReadBackupQuestContainerIndexXml()
            exam.IsRandom = backup.ReadBackupRandomModeXml()
        Else
            Me._QuestContainerList = _MakeQuestContainerList(exam, Me.ReviewMode)
            Me._QuestContainerIndex = 0
            If Me.ReviewMode = ReviewModes.Number Then
                ' In a Number review the session opens at exam.StartQuestIndex, used directly as a
                ' container index; RefreshProject then treats it as a project start.
                Me._QuestContainerIndex = exam.StartQuestIndex
            End If
            ' History, review files and backups are keyed by the start of a new exam.
            If Not Me.IsReview Then
                exam.StartDate = Date.Now
            End If
        End If

        '試験時間：時間を使用しない場合はカウントアップ
        Me.ExamTime = New clsExamTimer(exam.NoUseTimeCount)
        Me.ExamTime.Start()
        ' A resumed exam or a review carries on from the time it has used so far.
        If Me.IsReview Then
            Me.ExamTime.UseTime = exam.ReviewTime
        Else
            Me.ExamTime.UseTime = exam.ExamTime
        End If

        If exam.IsRandom Then
            Me.lblTitle.Text = "ランダム試験"
        Else
            Me.lblTitle.Text = String.Format("第{0}回模擬試験", exam.ExamNo)
        End If

        ' The timers are enabled before _QuestStart, so they tick once the message loop takes
        ' over. The tick handlers read _NowQuest, which needs the container list filled above.
        Me.timExamCount.Enabled = True
        Me.timOfficeSize.Enabled = True
        Me.timOfficeSaveCheck.Enabled = True

        ' IsFormLoaded is set only after _QuestStart, which makes the form visible because the
        ' flag is still False at that point.
        Me._QuestStart(isRestore)
        Me.IsFormLoaded = True
    End Sub

    ''' <summary>
    ''' Every task for a normal exam; in review, every task of each project that holds a task the
    ''' mode picks, since a project is worked in one file.
    ''' </summary>
    Private Shared Function _MakeQuestContainerList(exam As clsExam, reviewMode As ReviewModes) As List(Of clsExamQuestContainer)
        Dim containerList As New List(Of clsExamQuestContainer)
        ' Projects are visited in the order they first appear in exam.QuestList, and a picked
        ' project adds all its tasks in list order. Example: project 1 at indexes 0-4 and project
        ' 2 at 5-9, Miss mode, and only task 7 not all right: the result holds containers with
        ' QuestIndex 5 to 9. If no task matches, the list is empty.
        For Each projectNo As Short In exam.QuestList.Select(Function(quest) quest.ProjectNo).Distinct()
            Dim indexList As List(Of Integer) = Enumerable.Range(0, exam.QuestList.Count).Where(Function(index) exam.QuestList(index).ProjectNo = projectNo).ToList()
            If indexList.Any(Function(index) _IsReviewQuest(exam.QuestList(index), reviewMode)) Then
                For Each index As Integer In indexList
                    containerList.Add(New clsExamQuestContainer With {.QuestIndex = index, .ExamQuest = exam.QuestList(index)})
                Next
            End If
        Next
        Return containerList
    End Function

    ''' <summary>
    ''' Number and None fall to Case Else and pick every task, so a Number review holds the whole
    ''' exam.
    ''' </summary>
    Private Shared Function _IsReviewQuest(quest As clsExamQuest, reviewMode As ReviewModes) As Boolean
        Select Case reviewMode
            Case ReviewModes.Miss
                Return Not quest.IsAllRight
            Case ReviewModes.CheckOn
                Return quest.Check
            Case ReviewModes.CheckOff
                Return Not quest.Check
            Case ReviewModes.Mark
                Return quest.Mark
            Case Else
                Return True
        End Select
    End Function

    ''' <summary>
    ''' Docks the form as a 112-pixel strip along the bottom of the working area, reaching 7 pixels
    ''' past the left edge and 8 past the right. Example: a 1920x1040 working area at 0,0 gives Left
    ''' -7, Top 928 and Width 1935. The control box is removed and _OfcApp tiles the external
    ''' windows.
    ''' </summary>
    Private Sub _TileForms()
        Dim MyScreen As Rectangle = Screen.PrimaryScreen.WorkingArea

        Me.ControlBox = False
        Me.Height = 112
        Me.Left = MyScreen.Left - 7
        Me.Top = MyScreen.Top + MyScreen.Height - Me.Height
        Me.Width = MyScreen.Width + 15
        _OfcApp.TileWindowSize()
    End Sub

    ''' <summary>
    ''' Starts or restarts the session at the current container. It writes the resume backup,
    ''' initialises every task's OfficeResult, prepares the study folder on a fresh start, opens the
    ''' external application and lays out the project. Load calls it once, and pbpReset_Click calls
    ''' it again with isRestore True, which skips clearing the folder and creating the files.
    ''' </summary>
    Private Sub _QuestStart(Optional isRestore As Boolean = False)

        ' The time used so far is copied into the exam first, so the backup written next records
        ' it.
        If Not Me.IsReview Then
            _StartMenu.Exam.ExamTime = Me.ExamTime.UseTime
        Else
            _StartMenu.Exam.ReviewTime = Me.ExamTime.UseTime
        End If

        Dim backup As New clsBackup
        backup.WriteBackupXml(_StartMenu.Exam, Me._QuestContainerList, Me.ReviewMode, Me._QuestContainerIndex)

        ' Every container is initialised on each call, including the call made by a reset, with
        ' the study path and the two mode flags.
        For indexTmp As Integer = 0 To Me._QuestContainerList.Count - 1
            Dim container = Me._QuestContainerList(indexTmp)
            container.ExamQuest.OfficeResult.Initialize(Me, _OfcApp, _StartMenu.StudyFolder.Path, container.ExamQuest, IsReview, IsSeparate)
        Next

        _SetNextBackupTime()

        If Not isRestore Then
            ' Only a normal exam empties the study folder; if Clear reports failure, the
            ' application is closed without saving and Clear runs once more.
            If Not Me.IsReview AndAlso Not _StartMenu.StudyFolder.Clear() Then
                _OfcApp.CloseOffice(False)
                _StartMenu.StudyFolder.Clear()
            End If

            ' A fresh start creates the task's temp file and the exam file in the study folder
            ' before the application opens.
            _NowQuest.MakeTempFile(False)
            _NowQuest.MakeExamFile(_StartMenu.StudyFolder.Path)

            ' _LastWriteTime is reset, and when the exam file exists it is seeded with that file's
            ' write time, so the save-check timer does not count the new file as a user save.
            _LastWriteTime = Nothing
            Dim studyExamFile As String = IO.Path.Combine(_StartMenu.StudyFolder.Path, clsMosBase.ExamFileName(Me._NowQuest.FileName, Me._NowQuest.ExamNo))
            If IO.File.Exists(studyExamFile) Then
                _LastWriteTime = IO.File.GetLastWriteTime(studyExamFile)
            End If
        Else
            ' On a restore, every container before the restored position counts as answered.
            ' Example: position 10 marks containers 0 to 9 with IsNotAnswered False.
            For restoreIndex As Integer = 0 To Me._QuestContainerIndex - 1
                Dim questCon = Me._QuestContainerList(restoreIndex)
                questCon.ExamQuest.IsNotAnswered = False
            Next
        End If

        Me._QuestCategoryList.SetCategoryList(Me._StartMenu.Exam.ExamNo)

        If Me.IsReview Then
            ' In review, each project's history review file is first copied into the backup
            ' folder, where RefreshProject looks for it.
            _removeHistoryFileToBackup()
        End If

        _TileForms()
        ' Visible is set only on the first call, because IsFormLoaded is still False during Load.
        If Not Me.IsFormLoaded Then
            Me.Visible = True
        End If

        Try
            ' Hook failures are swallowed so the application still opens; AfterOpen below is
            ' handled the same way.
            Me._NowQuest.OfficeResult.BeforeOpen(isRestore)
        Catch ex As Exception

        End Try

        ' The application is started only when _OfcApp holds no window. If it fails to start, a
        ' message is shown, leftover processes are cleaned up by ZombiBuster, and End stops the
        ' whole program.
        If _OfcApp.Hwnd = IntPtr.Zero Then
            If Not _OfcApp.OpenOffice(Me._NowQuest.OfficeResult.StudyCurrentFolderPath, isRestore) Then
                My.Forms.dlgMessage.ShowDialog(clsMos.TextName & " の起動に失敗しました。", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                _OfcApp.ZombiBuster()
                End
            End If
        End If

        Try
            Me._NowQuest.OfficeResult.AfterOpen(isRestore)
            Me._TileForms()
        Catch ex As Exception

        End Try

        ' RefreshProject opens the project's file and lays out the tabs for the current position;
        ' only after that is the application enabled and brought forward.
        Me.RefreshProject(Me._QuestContainerIndex)
        _OfcApp.Enabled = True
        _OfcApp.SetForeground()
        Me.Activate()

        Me._QuestStartTime = Date.Now

    End Sub

    ''' <summary>
    ''' Lays out the project that starts at container startNum. It sets the start, current and
    ''' container index to startNum, rebuilds the category list, fills the project labels, shows one
    ''' tab per task, computes _QuestEndNum, resets the buttons to the overview state and opens the
    ''' project's working file. startNum must be a valid index into _QuestContainerList.
    ''' </summary>
    Public Sub RefreshProject(ByVal startNum As Integer)

        _OfcApp.Enabled = False
        Me._QuestStartNum = startNum
        Me._QuestContainerIndex = startNum
        Me._QuestCurrentNum = startNum
        Dim container = Me._QuestContainerList(startNum)

        Dim projectCount As Integer = 0
        For contIndex As Integer = 0 To Me._QuestContainerList.Count - 1
            Dim contTmp = Me._QuestContainerList(contIndex)
            If contTmp.ExamQuest.Task = 1 Then
                projectCount += 1
            End If
        Next

        Dim projectNum As Integer = 0
        For contIndex As Integer = 0 To _QuestStartNum
            Dim contTmp = Me._QuestContainerList(contIndex)
            If contTmp.ExamQuest.Task = 1 Then
                projectNum += 1
            End If
        Next

        'ExamNoを再設定
        Me._QuestCategoryList = New clsExamQuestCategoryList
        Me._QuestCategoryList.SetCategoryList(container.ExamQuest.ExamNo)
        Me._ClsQuestCategory = Me._QuestCategoryList.GetCategory(container.ExamQuest.QuestNo, False)

        ' A normal exam shows the project number against the number of categories; a review shows
        ' the number alone, because its list holds only the picked projects.
        Me.lblProject.Text = String.Format("プロジェクト {0} / {1}", Me._NowQuest.ProjectNo, Me._QuestCategoryList.CategoryList.Count)
        If Me.IsReview Then
            Me.lblProject.Text = String.Format("プロジェクト {0}", container.ExamQuest.ProjectNo)
        End If

        Me.lblProjectTitle.Text = _ClsQuestCategory.Title
        Me.lblExam.Text = _ClsQuestCategory.Text

        _QuestCurrentCnt = 0
        ' Key that tells projects apart in a random exam: ExamNo and CategoryNo joined as strings,
        ' so exam 3 with category 2 gives "32".
        Dim projectKey As String = CStr(container.ExamQuest.ExamNo) & CStr(Me._QuestCategoryList.GetCategory(container.ExamQuest.QuestNo, False).CategoryNo)

        For index = 1 To 7

            ' DirectCast throws if a control named upt1 to upt7 is missing or of another type.
            ' Each tab's result image is cleared first, so a shorter project shows no leftovers.
            Dim velrovikQuest = DirectCast(Me.Controls("upt" & index), ucPictureTabPanel)
            velrovikQuest.backPic.Image = Nothing
            If Not _StartMenu.Exam.IsRandom Then
                ' A tab is shown when its quest number, counted from the project's first quest,
                ' lies in the category and the matching container exists. Example: startNum 7
                ' holding QuestNo 20 with Task 1: tab 3 checks QuestNo 22 and container 9, which
                ' needs a Count of at least 10.
                If _QuestCategoryList.IsCategoryInnerQuest(Me._ClsQuestCategory.CategoryNo, container.ExamQuest.QuestNo - container.ExamQuest.Task + index) _
                    AndAlso Me._QuestContainerList.Count >= (Me._QuestStartNum - container.ExamQuest.Task + index) + 1 Then

                    _QuestCurrentCnt += 1
                    Dim cont = Me._QuestContainerList(Me._QuestStartNum - container.ExamQuest.Task + index)
                    ' Mark and FinMark stored on the task are copied back onto the tab, so toggles
                    ' made with PbpHusen_Click and PbpKanryo_Click survive a project change.
                    velrovikQuest.mark.Visible = cont.ExamQuest.Mark
                    velrovikQuest.finmark.Visible = cont.ExamQuest.FinMark
                    If (Me.IsReview) Then

                        velrovikQuest.backPic.BackgroundImageLayout = ImageLayout.Stretch
                        ' ReviewResult None means the task has not been scored in this review, so
                        ' the result from the original exam is shown; otherwise the review result
                        ' wins. Any result other than Right shows the miss image.
                        If cont.ExamQuest.ReviewResult = clsResult.ResultTypes.None Then
                            If cont.ExamQuest.Result = clsResult.ResultTypes.Right Then
                                '正答
                                velrovikQuest.backPic.Image = clsCommon.GetImageFromFile("btn_result_quest_case_right.png")
                            Else
                                '誤答
                                velrovikQuest.backPic.Image = clsCommon.GetImageFromFile("btn_result_quest_case_miss.png")
                            End If
                        Else
                            If cont.ExamQuest.ReviewResult = clsResult.ResultTypes.Right Then
                                '正答
                                velrovikQuest.backPic.Image = clsCommon.GetImageFromFile("btn_result_quest_case_right.png")
                            Else
                                '誤答
                                velrovikQuest.backPic.Image = clsCommon.GetImageFromFile("btn_result_quest_case_miss.png")
                            End If
                        End If
                    End If
                    velrovikQuest.Visible = True
                Else
                    velrovikQuest.Visible = False
                End If
            Else
                ' In a random exam the category test is replaced by a projectKey comparison: tab
                ' index is shown when container startNum + index - 1 exists and has the same exam
                ' and category as the first container.
                If Me._QuestContainerList.Count > (startNum + index - 1) Then
                    Dim cont = Me._QuestContainerList(startNum + index - 1)
                    Dim questProjectKey As String = CStr(cont.ExamQuest.ExamNo) & CStr(Me._QuestCategoryList.GetCategory(cont.ExamQuest.QuestNo, False).CategoryNo)
                    If questProjectKey = projectKey AndAlso Me._QuestContainerList.Count >= (Me._QuestStartNum - container.ExamQuest.Task + index) + 1 Then
                        _QuestCurrentCnt += 1
                        Dim cont2 = Me._QuestContainerList(Me._QuestStartNum - container.ExamQuest.Task + index)
                        velrovikQuest.mark.Visible = cont2.ExamQuest.Mark
                        velrovikQuest.finmark.Visible = cont2.ExamQuest.FinMark
                        If (Me.IsReview) Then
                            velrovikQuest.backPic.BackgroundImageLayout = ImageLayout.Stretch
                            If cont2.ExamQuest.ReviewResult = clsResult.ResultTypes.None Then
                                If cont2.ExamQuest.Result = clsResult.ResultTypes.Right Then
                                    '正答
                                    velrovikQuest.backPic.Image = clsCommon.GetImageFromFile("btn_result_quest_case_right.png")
                                Else
                                    '誤答
                                    velrovikQuest.backPic.Image = clsCommon.GetImageFromFile("btn_result_quest_case_miss.png")
                                End If
                            Else
                                If cont2.ExamQuest.ReviewResult = clsResult.ResultTypes.Right Then
                                    '正答
                                    velrovikQuest.backPic.Image = clsCommon.GetImageFromFile("btn_result_quest_case_right.png")
                                Else
                                    '誤答
                                    velrovikQuest.backPic.Image = clsCommon.GetImageFromFile("btn_result_quest_case_miss.png")
                                End If
                            End If
                        End If
                        velrovikQuest.Visible = True
                        projectKey = questProjectKey
                    Else
                        velrovikQuest.Visible = False
                    End If
                Else
                    velrovikQuest.Visible = False
                End If
            End If

        Next

        ' _QuestEndNum is the inclusive index of the project's last task. With start 7, Task 1 and
        ' 5 visible tabs it is 7 - 1 + 5 = 11. RefreshNextPrev and PbpSaiten_Click both rely on it
        ' being inclusive.
        Me._QuestEndNum = Me._QuestStartNum - container.ExamQuest.Task + _QuestCurrentCnt
        ' Each project opens on the overview tab, so only the button that leads to task 1 is
        ' shown.
        Me.pbpPreTask.Visible = False
        Me.pbpNextTask.Visible = False
        Me.pbpPreOverview.Visible = False
        Me.pbpNextOverview.Visible = True
        Me.pbpHusen.Visible = False
        Me.pbpKanryo.Visible = False
        Me.pbpAnime.Visible = False

        ' The study file and its parked copy in the history backup folder share one name, built
        ' from the task's file name, ExamNo and CategoryNo.
        Dim examfile As String = IO.Path.Combine(_StartMenu.StudyFolder.Path, clsMosBase.ExamFileName(Me._NowQuest.FileName, Me._NowQuest.ExamNo, Me._ClsQuestCategory.CategoryNo))
        Dim backupExamfile As String = IO.Path.Combine(IO.Path.Combine(clsMosBase.GetHistoryFolderPath(), "backup"), clsMosBase.ExamFileName(Me._NowQuest.FileName, Me._NowQuest.ExamNo, _ClsQuestCategory.CategoryNo))
        ' The open file is closed before any copy or delete below touches the study folder.
        _OfcApp.CloseFile()

        If Me.IsReview Then

            If _StartMenu.Exam.StartDateStr Is Nothing Then
                timeStr = _StartMenu.Exam.StartDate.ToString("yyyyMMddHHmmss")
            Else
                timeStr = _StartMenu.Exam.StartDateStr
                ' While Exam.FirstBoot is set, a leftover study file is deleted so that the
                ' history copy replaces it. FirstBoot is then cleared, so later project changes
                ' keep the edits made in this session.
                If _StartMenu.Exam.FirstBoot Then
                    ' IOエラー回避策
                    If IO.File.Exists(examfile) Then
                        IO.File.Delete(examfile)
                    End If

                    _StartMenu.Exam.FirstBoot = False
                End If
            End If
            Dim historyExamfile As String = IO.Path.Combine(clsMosBase.GetHistoryFolderPath(), clsMosBase.ExamReviewFileName(Me._NowQuest.ProjectNo, timeStr))
            ' A history review file is copied in only when neither the study file nor a parked
            ' copy exists, so the work done in this session takes precedence.
            If Not IO.File.Exists(examfile) Then
                If IO.File.Exists(historyExamfile) AndAlso Not IO.File.Exists(backupExamfile) Then
                    IO.File.Copy(historyExamfile, examfile)
                End If
            End If
        Else
            timeStr = _StartMenu.Exam.StartDate.ToString("yyyyMMddHHmmss")
        End If

        ' Opening order: the study file as it is, then a parked copy copied back from the backup
        ' folder, then the blank template copied from the exam image path with overwrite. When
        ' none of the three exists, nothing is opened.
        If IO.File.Exists(examfile) Then
            _OfcApp.OpenFile(examfile)
        ElseIf IO.File.Exists(backupExamfile) Then
            IO.File.Copy(backupExamfile, examfile)
            _OfcApp.OpenFile(examfile)
        Else
            Dim templatefile = IO.Path.Combine(_StartMenu.StudyFolder.Path, _ClsQuestCategory.Template)
            If IO.File.Exists(clsMosBase.GetExamImageFilePath(Me._NowQuest.ExamNo, _ClsQuestCategory.Template)) Then
                If Not IO.Directory.Exists(_StartMenu.StudyFolder.Path) Then
                    IO.Directory.CreateDirectory(_StartMenu.StudyFolder.Path)
                End If
                IO.File.Copy(clsMosBase.GetExamImageFilePath(Me._NowQuest.ExamNo, _ClsQuestCategory.Template), templatefile, True)
                _OfcApp.OpenFile(templatefile)

            End If
        End If


        Try
            ' Called on the project's first task after the file is open; any exception is ignored.
            Me._NowCategoryQuest.OfficeResult.BeforeProject()
        Catch ex As Exception

        End Try

        _OfcApp.Enabled = True

    End Sub

    ''' <summary>
    ''' Closes the open file and, when forced or when the window has gone, the application as well,
    ''' wrapped in the BeforeClose and AfterClose hooks. Nothing happens when _OfcApp's handle is no
    ''' longer a window, and every exception is swallowed, so callers carry on regardless.
    ''' </summary>
    Private Sub _QuestEnd(Optional isForce As Boolean = False)
        Try
            If NativeMethods.IsWindow(_OfcApp.Hwnd) <> 0 Then
                Try
                    Me._NowQuest.OfficeResult.BeforeClose()
                Catch ex As Exception
                End Try

                _OfcApp.CloseFile()
                ' The second IsWindow test runs after CloseFile, so a window that went away along
                ' with the file also leads to CloseOffice.
                If NativeMethods.IsWindow(_OfcApp.Hwnd) = 0 Or isForce Then
                    _OfcApp.CloseOffice(True)
                End If

                Try
                    Me._NowQuest.OfficeResult.AfterClose()
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Scores the session and clears the resume state. Each container gets SetMark with a flag,
    ''' shown on the progress form one step at a time. Then the application is force-closed, the
    ''' time is stored, history is written for a normal exam only, and the backup XML and the
    ''' history temp folder are deleted.
    ''' </summary>
    Private Sub _ExamEnd()
        Dim QuestContainerIndexMax As Integer = Me._QuestContainerList.Count - 1
        _ProgressBarForm.setExamQuantity(QuestContainerIndexMax + 1)
        _ProgressBarForm.Show()
        For qi = 0 To QuestContainerIndexMax
            Dim container = Me._QuestContainerList(qi)
            ' After a time-out with the clock in use, each task passes its own IsNotAnswered.
            ' PbpExamNext_Click and pbpExit_Click set that flag True for projects finished after
            ' the time ran out and False for those finished before. Otherwise every task gets
            ' _IsTimeOutChecked.
            If (Me.ExamTime.IsTimeOver) And Not _StartMenu.Exam.NoUseTimeCount Then
                container.ExamQuest.OfficeResult.SetMark(container.ExamQuest.IsNotAnswered)
            Else
                container.ExamQuest.OfficeResult.SetMark(Me._IsTimeOutChecked)
            End If
            _ProgressBarForm.countExamNumber(1)
        Next

        _QuestEnd(True)

        If Not Me.IsReview Then
            _StartMenu.Exam.ExamTime = Me.ExamTime.UseTime
            clsHistory.WriteDataXml(_StartMenu.Exam)
        Else
            _StartMenu.Exam.ReviewTime = Me.ExamTime.UseTime
        End If

        ' Deleting the backup XML makes the next Load start fresh, since Load treats an existing
        ' backup as an interrupted exam.
        clsBackup.DeleteBackupXml()

        Dim tempDir = System.IO.Path.Combine(clsMosBase.GetHistoryFolderPath(), "temp")
        If System.IO.Directory.Exists(tempDir) Then
            Try
                ' A failure to delete the temp folder is ignored, so the exam still ends.
                System.IO.Directory.Delete(tempDir, True)
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub _RefreshButton()

    End Sub

    ''' <summary>
    ''' Returns False, after focusing the window at fault, while the external application has an
    ''' open sub-window or dialog box. Each sub-window with handles shows its own message, and a
    ''' dialog box, when found, takes the focus over any sub-window. Callers use it as a gate before
    ''' steps that close, save or switch files.
    ''' </summary>
    Private Function _CanClose() As Boolean
        Dim msgForm As New dlgMessage
        Dim activeApHwnd As IntPtr = IntPtr.Zero

        _OfcApp.Enabled = False

        'Oﬃceアプリケーションのウインドウが起動中の場合
        For Each subWin In _OfcApp.SubWindowList
            If subWin.HwndList.Count > 0 Then
                activeApHwnd = subWin.HwndList(0)
                msgForm.ShowDialog(subWin.ApplicationName & "を一旦終了して、この操作を行ってください。", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        Next

        'Oﬃceアプリケーションのダイアログボックスが存在する場合
        Dim dialogBoxhWnd As IntPtr = _OfcApp.GetDialogBox()
        ' Comparing an IntPtr with Nothing compares it against IntPtr.Zero.
        If dialogBoxhWnd <> Nothing Then
            activeApHwnd = dialogBoxhWnd
            msgForm.ShowDialog("学習中の" & clsMos.OfficeAppName & "のダイアログボックスを閉じてから、この操作を行ってください。", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
        End If

        msgForm.Dispose()
        _OfcApp.Enabled = True

        If activeApHwnd <> IntPtr.Zero Then
            If NativeMethods.IsWindow(activeApHwnd) <> 0 Then
                NativeMethods.SetForegroundWindow(activeApHwnd)
            End If
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Brings the application forward only when its top window handle equals
    ''' _ForegroundWindowHandle.
    ''' </summary>
    Private Sub _setForegroundOfficeWindow()
        If _OfcApp.TopOfficeHwnd = _ForegroundWindowHandle Then
            _OfcApp.SetForeground()
        End If
    End Sub

    Private Sub _saveUserFile()
        _OfcApp.SaveFile()
    End Sub
    ''' <summary>
    ''' After _ExamEnd in a normal exam, moves each project's final study file into its history
    ''' review file, named by ProjectNo and the start date. A file is copied only when the review
    ''' file does not exist yet, and the study file is then deleted. So in a five-task project the
    ''' first container moves the file and the other four find no study file.
    ''' </summary>
    Private Sub _saveUserReviewFile()
        For contIndex As Integer = 0 To Me._QuestContainerList.Count - 1
            ' This loop changes _QuestContainerIndex, _QuestCategoryList and _ClsQuestCategory.
            ' Afterwards _NowQuest refers to the last container, not the one on screen.
            _QuestContainerIndex = contIndex

            _QuestCategoryList = New clsExamQuestCategoryList
            _QuestCategoryList.SetCategoryList(_NowQuest.ExamNo)
            _ClsQuestCategory = _QuestCategoryList.GetCategory(_NowQuest.QuestNo, False)

            Dim reviewFilePath As String = IO.Path.Combine(clsMosBase.GetHistoryFolderPath(), clsMosBase.ExamReviewFileName(Me._NowQuest.ProjectNo, Me._StartMenu.Exam.StartDate.ToString("yyyyMMddHHmmss")))
            Dim examFilePath As String = IO.Path.Combine(_StartMenu.StudyFolder.Path, clsMosBase.ExamFileName(Me._NowQuest.FileName, Me._NowQuest.ExamNo, Me._ClsQuestCategory.CategoryNo))
            If IO.File.Exists(examFilePath) And Not IO.File.Exists(reviewFilePath) Then
                IO.File.Copy(examFilePath, reviewFilePath)
                IO.File.Delete(examFilePath)
            End If
        Next
    End Sub

#End Region

#Region "コントロールイベント"

    ''' <summary>
    ''' Runs only while the exam counts down. It updates both clocks, stops itself once past the
    ''' maximum display time, and handles the time-out once.
    ''' </summary>
    Private Sub timExamCount_Tick(sender As Object, e As EventArgs) Handles timExamCount.Tick
        If _StartMenu.Exam.NoUseTimeCount Then
            Exit Sub
        End If

        If Me.ExamTime.IsOverMaxViewTime Then
            Me.timExamCount.Enabled = False
        End If
        lblTime.Text = ExamTime.GetTimeString()
        'インジケータタイマー
        Me.ExamListForm.lblTime.Text = ExamTime.GetTimeString()
        ' _IsTimeOutChecked stops this branch from running again after the user has chosen to
        ' continue.
        If ExamTime.IsTimeOver AndAlso Not _IsTimeOutChecked Then
            lblTime.ForeColor = Color.Red
            lblTime.Refresh()
            ExamTime.Pause()

            _OfcApp.Enabled = False
            Me.timExamCount.Enabled = False
            Me.Activate()
            ' Any open list form is disposed before the dialog; the next time it is shown it is
            ' rebuilt.
            If Not IsNothing(Me.ExamListForm) Then
                ExamListForm.Dispose()
            End If
            Dim result As System.Windows.Forms.DialogResult
            Dim msgForm As New dlgMessage
            result = msgForm.ShowDialog("試験時間が終了しました。" & vbNewLine & _
                                        "試験を続けた場合、これ以降に解答したプロジェクトの採点結果は正答率に反映しません。" & vbNewLine & _
                                        "試験を続けますか？", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Information)
            ' Choosing No ends the exam in this order: every task counts as answered, the file is
            ' saved, the application is closed and reopened, parked files return to the study
            ' folder, and the session is scored. Files then go to history (normal exam) or to the
            ' backup folder (review), and the study folder is emptied except for .pdf and .doc
            ' files before the result form takes over.
            If result = System.Windows.Forms.DialogResult.No Then
                msgForm.Dispose()
                'いいえ選択
                _saveUserFile()
                For QuestNum = 0 To Me._QuestContainerList.Count - 1
                    Dim container = Me._QuestContainerList(QuestNum)
                    container.ExamQuest.IsNotAnswered = False
                Next
                Me.Enabled = False
                _OfcApp.CloseOffice(False)
                _OfcApp.OpenOffice(_NowQuest.OfficeResult.StudyCurrentFolderPath, False)
                _removeUserFile()
                _ExamEnd()
                If Not Me.IsReview Then
                    _saveUserReviewFile()
                End If
                If Me.IsReview Then
                    _removeUserFileForReview()
                End If
                _deleteAllFiles(_StartMenu.StudyFolder.Path)
                ' Mono ignores Close on a disabled form, and ChangeForm closes this one.
                Me.Enabled = True
                _StartMenu.ChangeForm(Me, GetType(velrovikResult))
                _ProgressBarForm.Close()
            Else
                'はい選択
                msgForm.Dispose()

                ' Choosing Yes restarts the clock, sets the flag so this dialog is not shown
                ' again, and returns focus to the application.
                Me.timExamCount.Enabled = True
                _IsTimeOutChecked = True
                _OfcApp.Enabled = True
                _setForegroundOfficeWindow()
                ExamTime.Restart()
            End If
        End If
    End Sub

    ''' <summary>
    ''' On every tick, re-reads the external window handles, fixes the size of the main window and
    ''' each sub-window, calls the task's TimerTick hook and retiles. It then re-docks this strip
    ''' the same way _TileForms does, so a moved or resized window is put back on the next tick.
    ''' </summary>
    Private Sub timOfficeSize_Tick(sender As Object, e As EventArgs) Handles timOfficeSize.Tick

        Dim currentActiveWindowHwnd As IntPtr = NativeMethods.GetForegroundWindow()
        _OfcApp.RefreshWindowHandleList()
        _OfcApp.FixOfficeWindowSize()
        For Each subWin In _OfcApp.SubWindowList
            For Each hWnd In subWin.HwndList
                _OfcApp.FixWindowSize(hWnd)
            Next
        Next

        _NowQuest.OfficeResult.TimerTick()
        _OfcApp.TileWindowSize()
        Dim MyScreen As Rectangle = Screen.PrimaryScreen.WorkingArea

        Me.Height = 112
        Me.Left = MyScreen.Left - 7
        Me.Top = MyScreen.Top + MyScreen.Height - Me.Height
        Me.Width = MyScreen.Width + 15

    End Sub

    ''' <summary>
    ''' Writes the resume backup when the study file's write time has changed since the last tick
    ''' that saw it, or when the one-minute deadline has passed. Example: with the last backup at
    ''' 10:00:00, a save at 10:00:20 is written at the next tick and the deadline moves a minute
    ''' past that tick; with no save, the next write falls at 10:01:00.
    ''' </summary>
    Private Sub timOfficeSaveCheck_Tick(sender As Object, e As EventArgs) Handles timOfficeSaveCheck.Tick

        Dim changed As Boolean = False

        ' _ClsQuestCategory is refreshed from the current task, so the file name below uses its
        ' CategoryNo.
        Me._ClsQuestCategory = Me._QuestCategoryList.GetCategory(Me._NowQuest.QuestNo, False)

        Dim studyExamFile As String = IO.Path.Combine(_StartMenu.StudyFolder.Path, clsMosBase.ExamFileName(Me._NowQuest.FileName, Me._NowQuest.ExamNo, Me._ClsQuestCategory.CategoryNo))
        Dim timerflg As Boolean = Me.ExamTime._Timer.IsRunning
        If IO.File.Exists(studyExamFile) And Not IsNothing(Me._QuestStartTime) Then
            Dim fileWriteTime = IO.File.GetLastWriteTime(studyExamFile)

            Dim backupFlg As Boolean = False
            If Not IsNothing(_LastWriteTime) AndAlso Not Me._LastWriteTime = fileWriteTime Then
                backupFlg = True
                Me._LastWriteTime = fileWriteTime

            ElseIf IsNothing(_nextBackupTime) OrElse DateTime.Now > _nextBackupTime Then
                backupFlg = True
            End If

            If (backupFlg) Then
                If Not Me.IsReview Then
                    _StartMenu.Exam.ExamTime = Me.ExamTime.UseTime
                Else
                    _StartMenu.Exam.ReviewTime = Me.ExamTime.UseTime
                End If
                Dim backup As New clsBackup
                ' This write stores _QuestStartNum, so a resume returns to the first task of the
                ' project on screen.
                backup.WriteBackupXml(_StartMenu.Exam, Me._QuestContainerList, Me.ReviewMode, Me._QuestStartNum)

                _SetNextBackupTime()
            End If

            Dim stopTime As Long = ExamTime._GetStopTime()
            If DateTime.Now > fileWriteTime + New TimeSpan(0, 5, 0) + New TimeSpan(0, 0, CInt(stopTime)) And timerflg Then
                changed = True
            End If
        End If
    End Sub


    Private Sub pbpTile_Click(sender As Object, e As EventArgs)
        '画面中央上にタイル状に並ぶ
        _TileForms()
    End Sub

    ''' <summary>
    ''' Ends the exam or review after confirmation. Only the tasks of the project on screen get
    ''' IsNotAnswered set here, True when the time is already over; earlier projects keep the values
    ''' PbpExamNext_Click gave them. The remaining steps follow the same order as the No branch of
    ''' the time-out dialog.
    ''' </summary>
    Public Sub pbpExit_Click(sender As Object, e As EventArgs) Handles pbpExit.Click
        ' _CanClose runs before the clock is paused, so a blocked click leaves the clock
        ' untouched.
        If Not _CanClose() Then Exit Sub

        ExamTime.Pause()

        _OfcApp.Enabled = False

        Dim msgForm As New dlgMessage
        Dim msg As String = "試験を終了しますか？"

        If Me.IsReview Then
            msg = "復習モードを終了しますか？"
        End If

        If msgForm.ShowDialog(msg, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.Yes Then

            msgForm.Dispose()
            Cursor = Cursors.WaitCursor
            Me.Enabled = False
            _saveUserFile()
            For QuestNum = 0 To Me._QuestCurrentCnt - 1
                Dim container = Me._QuestContainerList.Item(Me._QuestStartNum + QuestNum)
                If Not Me.ExamTime.IsTimeOver Then
                    container.ExamQuest.IsNotAnswered = False
                Else
                    container.ExamQuest.IsNotAnswered = True
                End If
            Next
            ' The application is closed and reopened before _removeUserFile copies the parked
            ' files back and _ExamEnd force-closes it again.
            _OfcApp.CloseOffice(False)
            _OfcApp.OpenOffice(_NowQuest.OfficeResult.StudyCurrentFolderPath, False)
            _removeUserFile()
            _ExamEnd()
            If Not Me.IsReview Then
                _saveUserReviewFile()
            End If
            If Me.IsReview Then
                _removeUserFileForReview()
            End If
            _deleteAllFiles(_StartMenu.StudyFolder.Path)
            Me.Enabled = True
            _StartMenu.ChangeForm(Me, GetType(velrovikResult))
            Cursor = Cursors.Default
            _ProgressBarForm.Close()
        Else
            ' Declining drops TopMost, re-enables the application, returns focus to it and
            ' restarts the clock.
            TopMost = False
            msgForm.Dispose()
            _OfcApp.Enabled = True
            _setForegroundOfficeWindow()
            ExamTime.Restart()
        End If
    End Sub

    ''' <summary>
    ''' Pauses the clock while a single-button dialog is shown and restarts it when the dialog
    ''' closes; the application is disabled meanwhile.
    ''' </summary>
    Private Sub pbpStop_Click(sender As Object, e As EventArgs) Handles pbpStop.Click
        If Not _CanClose() Then Exit Sub

        ExamTime.Pause()

        _OfcApp.Enabled = False

        Dim msgForm As New dlgMessage
        msgForm.ShowDialog("試験を一時停止しました。" & vbNewLine & _
                "再開する場合は、《再開》ボタンをクリックしてください。", "再開", System.Windows.Forms.MessageBoxIcon.Information)
        msgForm.Dispose()
        _OfcApp.Enabled = True
        _setForegroundOfficeWindow()

        ExamTime.Restart()
    End Sub

    ''' <summary>
    ''' Returns the project on screen to its blank state after confirmation. The application is
    ''' force-closed and reopened, the temp file is remade, and the study file is deleted together
    ''' with its parked copy. In a normal exam, RefreshProject, reached through _QuestStart, then
    ''' falls back to the template. The project's Mark and FinMark are cleared at the end.
    ''' </summary>
    Private Sub pbpReset_Click(sender As Object, e As EventArgs) Handles pbpReset.Click

        If Not _CanClose() Then
            Exit Sub
        End If

        ExamTime.Pause()
        _OfcApp.Enabled = False

        Dim msgForm As New dlgMessage
        Dim msgIcon As System.Windows.Forms.MessageBoxIcon
        Dim msg As String = ""

        If Me.IsSeparate Then
            msg = "このプロジェクトのすべてのタスクをリセットしますか？"
            msgIcon = System.Windows.Forms.MessageBoxIcon.Exclamation
        Else
            If Me.IsReview Then
                msg = "このプロジェクトのすべてのタスクをリセットしますか？"
                msgIcon = System.Windows.Forms.MessageBoxIcon.Exclamation
            Else
                msg = "このプロジェクトのすべてのタスクをリセットしますか？"
                msgIcon = System.Windows.Forms.MessageBoxIcon.Exclamation
            End If
        End If
        If msgForm.ShowDialog(msg, System.Windows.Forms.MessageBoxButtons.YesNo, msgIcon) = System.Windows.Forms.DialogResult.Yes Then
            msgForm.Dispose()
        Else
            msgForm.Dispose()
            _OfcApp.Enabled = True
            _setForegroundOfficeWindow()
            ExamTime.Restart()
            Exit Sub
        End If

        'システムファイルを設定
        Cursor = Cursors.WaitCursor
        ' _QuestEnd(True) closes the application even when its window still exists.
        Me._QuestEnd(True)
        _OfcApp.OpenOffice(Me._NowQuest.OfficeResult.StudyCurrentFolderPath, False)
        Me._NowQuest.MakeTempFile(True)

        Dim examfile As String = IO.Path.Combine(_StartMenu.StudyFolder.Path, clsMosBase.ExamFileName(Me._NowQuest.FileName, Me._NowQuest.ExamNo, Me._ClsQuestCategory.CategoryNo))
        If IO.File.Exists(examfile) Then
            _OfcApp.CloseFile()
            ' IOエラー回避策
            IO.File.Delete(examfile)
        End If

        If Not Me.IsReview Then

            Dim projectFileName As String = clsMosBase.ExamFileName(_NowQuest.FileName, _NowQuest.ExamNo, Me._ClsQuestCategory.CategoryNo)
            Dim backupFolder As String = IO.Path.Combine(clsMosBase.GetHistoryFolderPath(), "backup")
            Dim backupfile As String = IO.Path.Combine(backupFolder, projectFileName)
            If (IO.File.Exists(backupfile)) Then
                _OfcApp.CloseFile()
                ' IOエラー回避策
                IO.File.Delete(backupfile)
            End If

        End If

        ' In review, the template is copied over into the study folder and opened here directly.
        If Me.IsReview Then
            Dim templatefile = IO.Path.Combine(_StartMenu.StudyFolder.Path, _ClsQuestCategory.Template)
            IO.File.Copy(clsMosBase.GetExamImageFilePath(_NowQuest.ExamNo, _ClsQuestCategory.Template), templatefile, True)
            _OfcApp.OpenFile(templatefile)
        End If

        Me._TileForms()

        'プロジェクトタブをすべてオフに
        Me.allActiveOff()
        'プロジェクトタブを有効
        upt0.Active = True
        upt0.BackColor = Color.White
        upt0.pnlButtom.Visible = False
        'プロジェクト決定ボタンを表示
        Me.pbpPreTask.Visible = False
        Me.pbpNextTask.Visible = False
        Me.pbpPreOverview.Visible = False
        Me.pbpNextOverview.Visible = True
        Me.pbpHusen.Visible = False
        Me.pbpKanryo.Visible = False
        Me.pbpAnime.Visible = False

        ' _QuestStart with isRestore True keeps the study folder, rewrites the backup,
        ' reinitialises every OfficeResult and calls RefreshProject for _QuestContainerIndex.
        Me._QuestStart(True)
        Dim container = Me._QuestContainerList(_QuestStartNum)

        Me._QuestCurrentCnt = 0

        ' Uses the same tab-to-container offsets as the non-random branch of RefreshProject to
        ' clear each task's stored marks and the tab markers.
        For index = 1 To 7

            Dim upt As ucPictureTabPanel = DirectCast(Me.Controls("upt" & index), ucPictureTabPanel)
            upt.backPic.Image = Nothing
            If Me._QuestCategoryList.IsCategoryInnerQuest(Me._ClsQuestCategory.CategoryNo, container.ExamQuest.QuestNo - container.ExamQuest.Task + index) _
                AndAlso Me._QuestContainerList.Count >= (Me._QuestStartNum - container.ExamQuest.Task + index) + 1 Then

                _QuestCurrentCnt += 1
                Dim cont = Me._QuestContainerList(Me._QuestStartNum - container.ExamQuest.Task + index)
                cont.ExamQuest.Mark = False
                upt.mark.Visible = False
                cont.ExamQuest.FinMark = False
                upt.finmark.Visible = False
            End If
        Next

        Cursor = Cursors.Default

        ExamTime.Restart()

    End Sub

    ''' <summary>
    ''' Closing is refused while the form is visible, so the system close commands do nothing during
    ''' a session; the form has to be hidden before Close can succeed.
    ''' </summary>
    Private Sub velrovikExam_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Me.Visible Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Writes the resume backup with the current container index.
    ''' </summary>
    Private Sub ucExamQuestCheck_Click(sender As Object, e As EventArgs)
        Dim backup As New clsBackup
        backup.WriteBackupXml(_StartMenu.Exam, Me._QuestContainerList, Me.ReviewMode, Me._QuestContainerIndex)
    End Sub

    ''' <summary>
    ''' The clicked button sits two parents below its ucExamQuest. The clock is paused before
    ''' _CanClose and restarted if that check blocks. After the answer dialog, the task's check box
    ''' takes the checked state that the dialog reports.
    ''' </summary>
    Private Sub ucExamQuestAnswer_Click(sender As Object, e As EventArgs)

        Dim pbp = DirectCast(sender, ucPictureButtonPanel)
        Dim velrovikQuest = DirectCast(pbp.Parent.Parent, ucExamQuest)

        ExamTime.Pause()

        If Not _CanClose() Then
            ExamTime.Restart()
            Exit Sub
        End If

        _OfcApp.Enabled = False
        Me.TopMost = False
        Dim dlg As New dlgAnswer(velrovikQuest.QuestIndex, True)
        dlg.ShowDialog()
        velrovikQuest.pcpCheck.Checked = dlg.QuestChecked(velrovikQuest.QuestIndex)
        dlg.Dispose()
        _OfcApp.Enabled = True
        _setForegroundOfficeWindow()
        ExamTime.Restart()
    End Sub

    ''' <summary>
    ''' Shuts the external application without saving and runs ZombiBuster.
    ''' </summary>
    Private Sub velrovikExam_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.IsFormLoaded = False
        _OfcApp.CloseOffice(False)
        _OfcApp.ZombiBuster()
    End Sub

    Private Sub lblTime_Click(sender As Object, e As EventArgs) Handles lblTime.Click

    End Sub

    Private Sub lblTime_DoubleClick(sender As Object, e As EventArgs) Handles lblTime.DoubleClick

    End Sub

    ''' <summary>
    ''' Shows the project overview: lblExam gets the text of the current task's category, and only
    ''' the button leading to task 1 stays visible.
    ''' </summary>
    Private Sub upt0_Click(sender As Object, e As EventArgs) Handles upt0.ucPictureTabPanel_Click
        'すべてのタブを非アクティブに
        allActiveOff()

        Dim container As clsExamQuestContainer = Me._QuestContainerList.Item(Me._QuestCurrentNum)

        Dim category As clsExamQuestCategory = Me._QuestCategoryList.GetCategory(container.ExamQuest.QuestNo, False)
        lblExam.Text = category.Text
        '押下されたタブをアクティブに
        upt0.Active = True
        upt0.BackColor = Color.White
        '次へボタンをすべて隠す
        Me.pbpPreTask.Visible = False
        Me.pbpNextTask.Visible = False
        Me.pbpPreOverview.Visible = False
        Me.pbpNextOverview.Visible = True
        Me.pbpHusen.Visible = False
        Me.pbpKanryo.Visible = False
        Me.pbpAnime.Visible = False
        upt0.pnlButtom.Visible = False
    End Sub

    ''' <summary>
    ''' Hover colours apply only to inactive tabs, so the active tab stays white; every tab below
    ''' repeats this pattern.
    ''' </summary>
    Private Sub upt0_MouseEnter(sender As Object, e As EventArgs) Handles upt0.ucPictureTabPanel_MouseEnter

        If Not upt0.Active Then
            upt0.BackColor = Color.LightSkyBlue
        End If

    End Sub

    Private Sub upt0_MouseLeave(sender As Object, e As EventArgs) Handles upt0.ucPictureTabPanel_MouseLeave

        If Not upt0.Active Then
            upt0.BackColor = Color.LightGray
        End If

    End Sub

    ''' <summary>
    ''' Task tab 1 selects _QuestStartNum, and tabs 2 to 7 select the start plus one to six. A tab
    ''' is visible only when RefreshProject found its container, so the index stays in range.
    ''' </summary>
    Private Sub upt1_Click(sender As Object, e As EventArgs) Handles upt1.ucPictureTabPanel_Click

        'すべてのタブを非アクティブに
        allActiveOff()

        Me._QuestCurrentNum = Me._QuestStartNum

        Dim cont = Me._QuestContainerList(Me._QuestCurrentNum)
        lblExam.Text = cont.ExamQuest.Text

        '押下されたタブをアクティブに
        upt1.Active = True
        upt1.BackColor = Color.White
        upt1.pnlButtom.Visible = False

        RefreshNextPrev(Me._QuestCurrentNum)
        ' On the first task, pbpPreOverview leads back to the overview and pbpNextOverview is
        ' hidden.
        Me.pbpPreOverview.Visible = True
        Me.pbpNextOverview.Visible = False

    End Sub

    Private Sub upt1_MouseEnter(sender As Object, e As EventArgs) Handles upt1.ucPictureTabPanel_MouseEnter
        If Not upt1.Active Then
            upt1.BackColor = Color.LightSkyBlue
        End If
    End Sub

    Private Sub upt1_MouseLeave(sender As Object, e As EventArgs) Handles upt1.ucPictureTabPanel_MouseLeave
        If Not upt1.Active Then
            upt1.BackColor = Color.LightGray
        End If
    End Sub

    Private Sub upt2_Click(sender As Object, e As EventArgs) Handles upt2.ucPictureTabPanel_Click
        'すべてのタブを非アクティブに
        allActiveOff()

        Me._QuestCurrentNum = Me._QuestStartNum + 1

        Dim cont = Me._QuestContainerList(Me._QuestCurrentNum)
        lblExam.Text = cont.ExamQuest.Text

        '押下されたタブをアクティブに
        upt2.Active = True
        upt2.BackColor = Color.White
        upt2.pnlButtom.Visible = False
        RefreshNextPrev(Me._QuestCurrentNum)
        ' Tabs after the first hide both overview buttons and keep the task arrows that
        ' RefreshNextPrev sets.
        Me.pbpPreOverview.Visible = False
        Me.pbpNextOverview.Visible = False
    End Sub

    Private Sub upt2_MouseEnter(sender As Object, e As EventArgs) Handles upt2.ucPictureTabPanel_MouseEnter
        If Not upt2.Active Then
            upt2.BackColor = Color.LightSkyBlue
        End If
    End Sub

    Private Sub upt2_MouseLeave(sender As Object, e As EventArgs) Handles upt2.ucPictureTabPanel_MouseLeave
        If Not upt2.Active Then
            upt2.BackColor = Color.LightGray
        End If
    End Sub

    Private Sub upt3_Click(sender As Object, e As EventArgs) Handles upt3.ucPictureTabPanel_Click

        'すべてのタブを非アクティブに
        allActiveOff()

        Me._QuestCurrentNum = Me._QuestStartNum + 2

        Dim cont = Me._QuestContainerList(Me._QuestCurrentNum)
        lblExam.Text = cont.ExamQuest.Text

        '押下されたタブをアクティブに
        upt3.Active = True
        upt3.BackColor = Color.White
        upt3.pnlButtom.Visible = False
        RefreshNextPrev(Me._QuestCurrentNum)
        Me.pbpPreOverview.Visible = False
        Me.pbpNextOverview.Visible = False
    End Sub

    Private Sub upt3_MouseEnter(sender As Object, e As EventArgs) Handles upt3.ucPictureTabPanel_MouseEnter
        If Not upt3.Active Then
            upt3.BackColor = Color.LightSkyBlue
        End If
    End Sub

    Private Sub upt3_MouseLeave(sender As Object, e As EventArgs) Handles upt3.ucPictureTabPanel_MouseLeave
        If Not upt3.Active Then
            upt3.BackColor = Color.LightGray
        End If
    End Sub

    Private Sub upt4_Click(sender As Object, e As EventArgs) Handles upt4.ucPictureTabPanel_Click

        'すべてのタブを非アクティブに
        allActiveOff()

        Me._QuestCurrentNum = Me._QuestStartNum + 3

        Dim cont = Me._QuestContainerList(Me._QuestCurrentNum)
        lblExam.Text = cont.ExamQuest.Text

        '押下されたタブをアクティブに
        upt4.Active = True
        upt4.BackColor = Color.White
        upt4.pnlButtom.Visible = False
        RefreshNextPrev(Me._QuestCurrentNum)
        Me.pbpPreOverview.Visible = False
        Me.pbpNextOverview.Visible = False
    End Sub

    Private Sub upt4_MouseEnter(sender As Object, e As EventArgs) Handles upt4.ucPictureTabPanel_MouseEnter
        If Not upt4.Active Then
            upt4.BackColor = Color.LightSkyBlue
        End If
    End Sub

    Private Sub upt4_MouseLeave(sender As Object, e As EventArgs) Handles upt4.ucPictureTabPanel_MouseLeave
        If Not upt4.Active Then
            upt4.BackColor = Color.LightGray
        End If
    End Sub

    Private Sub upt5_Click(sender As Object, e As EventArgs) Handles upt5.ucPictureTabPanel_Click

        'すべてのタブを非アクティブに
        allActiveOff()

        Me._QuestCurrentNum = Me._QuestStartNum + 4

        Dim cont = Me._QuestContainerList(Me._QuestCurrentNum)
        lblExam.Text = cont.ExamQuest.Text

        '押下されたタブをアクティブに
        upt5.Active = True
        upt5.BackColor = Color.White
        upt5.pnlButtom.Visible = False
        RefreshNextPrev(Me._QuestCurrentNum)
        Me.pbpPreOverview.Visible = False
        Me.pbpNextOverview.Visible = False
    End Sub

    Private Sub upt5_MouseEnter(sender As Object, e As EventArgs) Handles upt5.ucPictureTabPanel_MouseEnter
        If Not upt5.Active Then
            upt5.BackColor = Color.LightSkyBlue
        End If
    End Sub

    Private Sub upt5_MouseLeave(sender As Object, e As EventArgs) Handles upt5.ucPictureTabPanel_MouseLeave
        If Not upt5.Active Then
            upt5.BackColor = Color.LightGray
        End If
    End Sub

    Private Sub upt6_Click(sender As Object, e As EventArgs) Handles upt6.ucPictureTabPanel_Click

        'すべてのタブを非アクティブに
        allActiveOff()

        Me._QuestCurrentNum = Me._QuestStartNum + 5

        Dim cont = Me._QuestContainerList(Me._QuestCurrentNum)
        lblExam.Text = cont.ExamQuest.Text

        '押下されたタブをアクティブに
        upt6.Active = True
        upt6.BackColor = Color.White
        upt6.pnlButtom.Visible = False
        RefreshNextPrev(Me._QuestCurrentNum)
        Me.pbpPreOverview.Visible = False
        Me.pbpNextOverview.Visible = False
    End Sub

    Private Sub upt6_MouseEnter(sender As Object, e As EventArgs) Handles upt6.ucPictureTabPanel_MouseEnter
        If Not upt6.Active Then
            upt6.BackColor = Color.LightSkyBlue
        End If
    End Sub

    Private Sub upt6_MouseLeave(sender As Object, e As EventArgs) Handles upt6.ucPictureTabPanel_MouseLeave
        If Not upt6.Active Then
            upt6.BackColor = Color.LightGray
        End If
    End Sub

    Private Sub upt7_Click(sender As Object, e As EventArgs) Handles upt7.ucPictureTabPanel_Click


        'すべてのタブを非アクティブに
        allActiveOff()

        Me._QuestCurrentNum = Me._QuestStartNum + 6

        Dim cont = Me._QuestContainerList(Me._QuestCurrentNum)
        lblExam.Text = cont.ExamQuest.Text

        '押下されたタブをアクティブに
        upt7.Active = True
        upt7.BackColor = Color.White
        upt7.pnlButtom.Visible = False
        RefreshNextPrev(Me._QuestCurrentNum)
        Me.pbpPreOverview.Visible = False
        Me.pbpNextOverview.Visible = False
    End Sub

    Private Sub upt7_MouseEnter(sender As Object, e As EventArgs) Handles upt7.ucPictureTabPanel_MouseEnter
        If Not upt7.Active Then
            upt7.BackColor = Color.LightSkyBlue
        End If
    End Sub

    Private Sub upt7_MouseLeave(sender As Object, e As EventArgs) Handles upt7.ucPictureTabPanel_MouseLeave
        If Not upt7.Active Then
            upt7.BackColor = Color.LightGray
        End If
    End Sub


    ''' <summary>
    ''' Deactivates every tab. Only direct children of this form whose type is exactly
    ''' ucPictureTabPanel are touched, because GetType Is leaves out subclasses. Inactive tabs are
    ''' grey and show their bottom panel; callers then activate one tab and hide its panel.
    ''' </summary>
    Public Sub allActiveOff()
        'プロジェクト選択タブをすべて非アクティブに
        For Each contTmp As Control In Me.Controls
            If contTmp.GetType Is GetType(ucPictureTabPanel) Then
                Dim upt = DirectCast(contTmp, ucPictureTabPanel)
                upt.BackColor = Color.LightGray
                upt.Active = False
                upt.pnlButtom.Visible = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Toggles the marker on the active task tab and stores the tab's new visibility in the current
    ''' task's Mark; the overview tab is skipped. RefreshProject reads Mark back when the project is
    ''' shown again.
    ''' </summary>
    Private Sub PbpHusen_Click(sender As Object, e As EventArgs) Handles pbpHusen.Click

        For Each contTmp As Control In Me.Controls
            If contTmp.GetType Is GetType(ucPictureTabPanel) Then
                Dim upt = DirectCast(contTmp, ucPictureTabPanel)
                If upt.Active = True Then
                    If Not upt.Overview Then
                        upt.changeMarker()
                        Dim cont = Me._QuestContainerList.Item(Me._QuestCurrentNum)
                        cont.ExamQuest.Mark = upt.mark.Visible
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Works like PbpHusen_Click for the second marker, stored in FinMark.
    ''' </summary>
    Private Sub PbpKanryo_Click(sender As Object, e As EventArgs) Handles pbpKanryo.Click
        For Each contTmp As Control In Me.Controls
            If contTmp.GetType Is GetType(ucPictureTabPanel) Then
                Dim upt = DirectCast(contTmp, ucPictureTabPanel)
                If upt.Active = True Then
                    If Not upt.Overview Then
                        upt.changeFinMarker()
                        Dim cont = Me._QuestContainerList.Item(Me._QuestCurrentNum)
                        cont.ExamQuest.FinMark = upt.finmark.Visible
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The &amp;HFFF0 mask clears the low four bits of WParam before the compare, so any value from
    ''' &amp;HF010 to &amp;HF01F matches. Messages numbered &amp;HA3 are answered with zero and
    ''' never reach the base handler.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Dim sysEventMsg As Boolean = (m.Msg = &H112)

        'ウインドウの移動を無効
        If sysEventMsg And (m.WParam.ToInt32() And &HFFF0) = &HF010 Then
            m.Result = IntPtr.Zero
            Return
        End If
        If (m.Msg = &HA3) Then
            m.Result = IntPtr.Zero
            Return

        End If

        MyBase.WndProc(m)

        'クライアント領域をタイトルバーとして扱う
        If m.Msg = &H84 Then
            ' The base handler runs first; only a result of 1 is rewritten to 2, and other results
            ' pass through.
            If m.Result.ToInt32 = 1 Then
                m.Result = New IntPtr(2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finishes the project on screen and opens the next one, or shows the list form after the
    ''' last. The button is disabled while this runs, so a second click cannot start another move.
    ''' </summary>
    Private Sub PbpExamNext_Click(sender As Object, e As EventArgs) Handles pbpExamNext.Click
        If Not _CanClose() Then Exit Sub

        ExamTime.Pause()

        pbpExamNext.Enabled = False
        allActiveOff()
        upt0.Active = True
        upt0.BackColor = Color.White
        upt0.pnlButtom.Visible = False
        _saveUserFile()

        Try
            ' AfterProject runs on the project's first task once the file is saved; any exception
            ' is ignored.
            Me._NowCategoryQuest.OfficeResult.AfterProject()
        Catch ex As Exception

        End Try

        ' The project's tasks count as answered unless the time is already over; in that case they
        ' are flagged, so _ExamEnd can tell them apart.
        For QuestNum = 0 To Me._QuestCurrentCnt - 1
            Dim container = Me._QuestContainerList.Item(Me._QuestStartNum + QuestNum)
            If Not Me.ExamTime.IsTimeOver Then
                container.ExamQuest.IsNotAnswered = False
            Else
                container.ExamQuest.IsNotAnswered = True
            End If
        Next

        ' Example: with 20 containers, start 7 and 5 tasks, 12 is below 20, so the start moves to
        ' 12. At start 15 with 5 tasks, 20 is not below 20, so the list form opens instead.
        If Me._QuestStartNum + Me._QuestCurrentCnt < Me._QuestContainerList.Count Then

            Me._QuestStartNum += Me._QuestCurrentCnt

            ' Tab markers are cleared for the next project; the marks themselves stay on each
            ' ExamQuest.
            For Each ctlTmp In Me.Controls
                If ctlTmp.GetType Is GetType(ucPictureTabPanel) Then
                    Dim upttab As ucPictureTabPanel = DirectCast(ctlTmp, ucPictureTabPanel)
                    upttab.offMarker()
                    upttab.offFinMarker()
                End If
            Next

            ' _moveUserFile must run before RefreshProject: it builds the file name from _NowQuest
            ' and _ClsQuestCategory, which still refer to the finished project until
            ' RefreshProject moves them.
            _moveUserFile()

            Dim backup As New clsBackup
            ' The backup records the new start, so a resume opens the next project.
            backup.WriteBackupXml(_StartMenu.Exam, Me._QuestContainerList, Me.ReviewMode, Me._QuestStartNum)

            ProjectCnt += 1
            Me.RefreshProject(Me._QuestStartNum)
        Else
            If Not IsNothing(Me.ExamListForm) Then
                ExamListForm.Dispose()
            End If

            ' The list form is rebuilt with the current containers. Its clock turns red after a
            ' time-out and is hidden when time is not counted, and a review gets a different exit
            ' image.
            Me.ExamListForm = New velrovikExamList
            ExamListForm.SetData(Me, Me._QuestContainerList)

            If (Me.ExamTime.IsTimeOver) Then
                Me.ExamListForm.lblTime.ForeColor = Color.Red
            End If
            If (Me._StartMenu.Exam.NoUseTimeCount) Then
                Me.ExamListForm.lblTime.Visible = False
            End If

            If Me.IsReview Then
                ExamListForm.pbpExit.SetImageFiles("btn_review_exit.png", "btn_review_exit_on.png", False)
            End If

            ExamListForm.Show()
            Me.TopMost = False
            ExamListForm.TopMost = True
        End If

        pbpExamNext.Enabled = True
        ExamTime.Restart()
    End Sub
    ''' <summary>
    ''' Does the same as the last-project branch of PbpExamNext_Click for the project on screen,
    ''' without moving to another project.
    ''' </summary>
    Private Sub pbpExamList_Click(sender As Object, e As EventArgs) Handles pbpExamList.Click
        If Not _CanClose() Then Exit Sub

        ExamTime.Pause()

        pbpExamNext.Enabled = False
        allActiveOff()
        upt0.Active = True
        upt0.BackColor = Color.White
        upt0.pnlButtom.Visible = False
        _saveUserFile()

        Try
            Me._NowCategoryQuest.OfficeResult.AfterProject()
        Catch ex As Exception

        End Try

        For QuestNum = 0 To Me._QuestCurrentCnt - 1
            Dim container = Me._QuestContainerList.Item(Me._QuestStartNum + QuestNum)
            If Not Me.ExamTime.IsTimeOver Then
                container.ExamQuest.IsNotAnswered = False
            Else
                container.ExamQuest.IsNotAnswered = True
            End If
        Next

        If Not IsNothing(Me.ExamListForm) Then
            ExamListForm.Dispose()
        End If

        Me.ExamListForm = New velrovikExamList
        ExamListForm.SetData(Me, Me._QuestContainerList)

        If (Me.ExamTime.IsTimeOver) Then
            Me.ExamListForm.lblTime.ForeColor = Color.Red
        End If
        If (Me._StartMenu.Exam.NoUseTimeCount) Then
            Me.ExamListForm.lblTime.Visible = False
        End If

        If Me.IsReview Then
            ExamListForm.pbpExit.SetImageFiles("btn_review_exit.png", "btn_review_exit_on.png", False)
        End If

        ExamListForm.Show()
        Me.TopMost = False
        ExamListForm.TopMost = True
        pbpExamNext.Enabled = True
        ExamTime.Restart()
    End Sub
    Private Sub PbpPreTask_Click(sender As Object, e As EventArgs) Handles pbpPreTask.Click
        'すべてのタブを非アクティブに
        allActiveOff()

        ' targetTab is the tab before the current one. PreTask is visible only
        ' when current exceeds start, so the tab number is at least 1. With start 7 and current 9
        ' it activates upt2, and the index becomes 8.
        Dim targetTab As ucPictureTabPanel = DirectCast(Me.Controls("upt" & (Me._QuestCurrentNum - Me._QuestStartNum)), ucPictureTabPanel)
        targetTab.Active = True
        targetTab.BackColor = Color.White
        targetTab.pnlButtom.Visible = False


        Me._QuestCurrentNum = Me._QuestCurrentNum - 1

        Dim cont As clsExamQuestContainer = Me._QuestContainerList.Item(Me._QuestCurrentNum)
        lblExam.Text = cont.ExamQuest.Text

        RefreshNextPrev(Me._QuestCurrentNum)

    End Sub

    Private Sub PbpNextTask_Click(sender As Object, e As EventArgs) Handles pbpNextTask.Click
        'すべてのタブを非アクティブに
        allActiveOff()
        ' NextTask is shown only while current is below _QuestEndNum, so the next tab exists.
        ' Example: start 7 and current 8 give uptNo 8 - 7 + 2 = 3, so upt3 becomes active and
        ' current becomes 9.
        Dim uptNo As Integer = Me._QuestCurrentNum - Me._QuestStartNum + 2
        Dim targetTab As ucPictureTabPanel = DirectCast(Me.Controls("upt" & uptNo), ucPictureTabPanel)
        targetTab.Active = True
        targetTab.BackColor = Color.White
        targetTab.pnlButtom.Visible = False

        Me._QuestCurrentNum = Me._QuestCurrentNum + 1

        Dim cont As clsExamQuestContainer = Me._QuestContainerList.Item(Me._QuestCurrentNum)
        lblExam.Text = cont.ExamQuest.Text

        RefreshNextPrev(Me._QuestCurrentNum)

    End Sub

    ''' <summary>
    ''' Returns from the first task to the overview tab, showing the category text of the current
    ''' task.
    ''' </summary>
    Private Sub PbpPreOverview_Click(sender As Object, e As EventArgs) Handles pbpPreOverview.Click
        'すべてのタブを非アクティブに
        allActiveOff()

        Dim cont = Me._QuestContainerList.Item(Me._QuestCurrentNum)

        Dim category As clsExamQuestCategory = Me._QuestCategoryList.GetCategory(cont.ExamQuest.QuestNo, False)
        lblExam.Text = category.Text
        '押下されたタブをアクティブに
        upt0.Active = True
        upt0.BackColor = Color.White
        '次へボタンをすべて隠す
        Me.pbpPreTask.Visible = False
        Me.pbpNextTask.Visible = False
        Me.pbpPreOverview.Visible = False
        Me.pbpNextOverview.Visible = True
        Me.pbpHusen.Visible = False
        Me.pbpKanryo.Visible = False
        Me.pbpAnime.Visible = False

        upt0.pnlButtom.Visible = False
    End Sub


    ''' <summary>
    ''' Same as clicking upt1: current returns to _QuestStartNum and the first task's text is shown.
    ''' </summary>
    Private Sub pbpNextOverview_Click(sender As Object, e As EventArgs) Handles pbpNextOverview.Click
        allActiveOff()
        Me._QuestCurrentNum = Me._QuestStartNum

        Dim cont = Me._QuestContainerList(Me._QuestCurrentNum)
        lblExam.Text = cont.ExamQuest.Text

        '押下されたタブをアクティブに
        upt1.Active = True
        upt1.BackColor = Color.White
        upt1.pnlButtom.Visible = False

        RefreshNextPrev(Me._QuestCurrentNum)
        Me.pbpNextOverview.Visible = False
    End Sub

    ''' <summary>
    ''' Sets the arrow buttons from currentNum's place between _QuestStartNum and _QuestEndNum.
    ''' Example: with start 7 and end 11, position 7 shows pbpPreOverview and pbpNextTask, 9 shows
    ''' both task arrows, and 11 shows only pbpPreTask. The marker buttons are always shown, and
    ''' pbpAnime only when the exam allows answers.
    ''' </summary>
    Public Sub RefreshNextPrev(ByVal currentNum As Integer)

        Me._QuestCurrentNum = currentNum
        '最初のプロジェクトかを確認
        If Me._QuestCurrentNum > Me._QuestStartNum Then
            Me.pbpPreTask.Visible = True
        Else
            Me.pbpPreTask.Visible = False
        End If
        '
        If Me._QuestCurrentNum = Me._QuestStartNum Then
            Me.pbpPreOverview.Visible = True
        Else
            Me.pbpPreOverview.Visible = False
        End If

        '最後のプロジェクトかを確認
        If Me._QuestCurrentNum < Me._QuestEndNum Then
            Me.pbpNextTask.Visible = True
        Else
            Me.pbpNextTask.Visible = False
        End If

        pbpHusen.Visible = True
        pbpKanryo.Visible = True
        If _StartMenu.Exam.UseAnswer Then
            pbpAnime.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Opens the answer dialog for the current task, passing its QuestIndex, the task's position in
    ''' exam.QuestList. The clock is paused first and restarted on every path.
    ''' </summary>
    Private Sub PbpAnime_Click(sender As Object, e As EventArgs) Handles pbpAnime.Click
        ExamTime.Pause()

        If Not _CanClose() Then
            ExamTime.Restart()
            Exit Sub
        End If
        _OfcApp.Enabled = False
        Me.TopMost = False
        Dim dlg As New dlgAnswer(Me._QuestContainerList.Item(Me._QuestCurrentNum).QuestIndex, True)
        dlg.ShowDialog()
        dlg.Dispose()
        _OfcApp.Enabled = True
        _setForegroundOfficeWindow()
        ExamTime.Restart()
    End Sub

    ''' <summary>
    ''' Scores every task of the project on screen and shows the results. The file is saved before
    ''' _CanClose runs. Each task from _QuestStartNum to _QuestEndNum inclusive gets SetMark with
    ''' _IsTimeOutChecked. Its result panel and tab show the right image when the result is Right
    ''' (the review result in a review), and the miss image otherwise.
    ''' </summary>
    Private Sub PbpSaiten_Click(sender As Object, e As EventArgs) Handles pbpSaiten.Click

        ExamTime.Pause()

        _saveUserFile()

        _OfcApp.Enabled = False

        Cursor = Cursors.WaitCursor
        pbpSaiten.ChangeHover()

        If _CanClose() Then
            Dim panelLeft As Integer = 20
            Dim resultDialog As New dlgResultQuestes
            ' The bound End - Start is inclusive: start 7 and end 11 give QuestNum 0 to 4, which
            ' is five tasks matched to tabs upt1 to upt5.
            For QuestNum = 0 To Me._QuestEndNum - Me._QuestStartNum
                Dim cont As clsExamQuestContainer = Me._QuestContainerList.Item(Me._QuestStartNum + QuestNum)
                cont.ExamQuest.OfficeResult.SetMark(Me._IsTimeOutChecked)
                _OfcApp.Enabled = False
                Dim taskTab As ucPictureTabPanel = DirectCast(Me.Controls("upt" & QuestNum + 1), ucPictureTabPanel)

                Dim resultPanel = New ucResultQuestDialog
                resultPanel.Location = New Point(panelLeft, 36)
                resultPanel.Label1.Text = String.Format("タスク（{0}）", QuestNum + 1)
                resultPanel.picResult.SizeMode = PictureBoxSizeMode.StretchImage
                taskTab.backPic.SizeMode = PictureBoxSizeMode.StretchImage
                resultPanel.picResult.Image = clsCommon.GetImageFromFile("btn_result_quest_case_miss.png")
                taskTab.backPic.Image = clsCommon.GetImageFromFile("btn_result_quest_case_miss.png")
                If Me.IsReview Then
                    If cont.ExamQuest.ReviewResult = clsResult.ResultTypes.Right Then
                        resultPanel.picResult.Image = clsCommon.GetImageFromFile("btn_result_quest_case_right.png")
                        taskTab.backPic.Image = clsCommon.GetImageFromFile("btn_result_quest_case_right.png")
                    End If
                Else
                    If cont.ExamQuest.Result = clsResult.ResultTypes.Right Then
                        resultPanel.picResult.Image = clsCommon.GetImageFromFile("btn_result_quest_case_right.png")
                        taskTab.backPic.Image = clsCommon.GetImageFromFile("btn_result_quest_case_right.png")
                    End If
                End If
                ' Each result panel starts one pixel left of the previous panel's right edge.
                ' Starting at 20 with 100-pixel panels, five tasks sit at x = 20, 119, 218, 317
                ' and 416, leaving panelLeft at 515 and a dialog width of 552.
                panelLeft += resultPanel.Width - 1

                resultDialog.Controls.Add(resultPanel)
            Next
            ' 37 pixels are added after the last panel. The label and button are centred on that
            ' width and shifted 8 pixels left; with a width of 552 and a 200-pixel label, the
            ' label's Left is 276 - 100 - 8 = 168.
            resultDialog.Width = panelLeft + 37
            resultDialog.Label1.Left = CInt((resultDialog.Width / 2) - (resultDialog.Label1.Width / 2)) - 8
            resultDialog.Button1.Left = CInt((resultDialog.Width / 2) - (resultDialog.Button1.Width / 2)) - 8
            resultDialog.TopMost = True
            resultDialog.ShowDialog()
            ' Only the panel images are disposed here, after the dialog closes and before the
            ' dialog itself is disposed.
            For Each ctlTmp As Control In resultDialog.Controls
                If TypeOf ctlTmp Is ucResultQuestDialog Then
                    Dim rqdTmp = DirectCast(ctlTmp, ucResultQuestDialog)
                    If rqdTmp.picResult.Image IsNot Nothing Then
                        rqdTmp.picResult.Image.Dispose()
                        rqdTmp.picResult.Image = Nothing
                    End If
                End If
            Next
            resultDialog.Dispose()
            _setForegroundOfficeWindow()

        End If
        Cursor = Cursors.Default
        _OfcApp.Enabled = True
        ExamTime.Restart()
        pbpSaiten.ChangeNormal()
    End Sub

    ''' <summary>
    ''' Parks the finished project's study file in the history backup folder. Any older copy is
    ''' deleted and the file is copied; the application is closed before the study file is deleted,
    ''' then reopened and tiled. The study file must exist, since File.Copy throws
    ''' FileNotFoundException otherwise.
    ''' </summary>
    Private Sub _moveUserFile()
        Dim projectFileName As String = clsMosBase.ExamFileName(_NowQuest.FileName, _NowQuest.ExamNo, Me._ClsQuestCategory.CategoryNo)
        Dim examfile As String = IO.Path.Combine(_StartMenu.StudyFolder.Path, projectFileName)

        Dim backupFolder As String = IO.Path.Combine(clsMosBase.GetHistoryFolderPath(), "backup")
        If Not IO.Directory.Exists(backupFolder) Then
            IO.Directory.CreateDirectory(backupFolder)
        End If

        Dim backupfile As String = IO.Path.Combine(backupFolder, projectFileName)


        If IO.File.Exists(backupfile) Then
            ' IOエラー回避策
            IO.File.Delete(backupfile)
        End If

        IO.File.Copy(examfile, backupfile)

        _OfcApp.CloseOffice(False)

        IO.File.Delete(examfile)

        _OfcApp.OpenOffice(_NowQuest.OfficeResult.StudyCurrentFolderPath, False)
        _OfcApp.TileWindowSize()

    End Sub

    ''' <summary>
    ''' At the end of a session, moves every parked file back to the study folder. Names are built
    ''' for every exam number up to clsMosBase.ExamQty and every category from 1 to 7, using the
    ''' current task's FileName. A parked copy never overwrites an existing study file, but it is
    ''' deleted either way. The remaining files in the backup folder are then deleted and the folder
    ''' removed.
    ''' </summary>
    Private Sub _removeUserFile()
        Dim backupFolder As String = IO.Path.Combine(clsMosBase.GetHistoryFolderPath(), "backup")
        If IO.Directory.Exists(backupFolder) Then
            For examNum As Integer = 1 To clsMosBase.ExamQty
                For categoryNo = 1 To 7
                    Dim projectFileName As String = clsMosBase.ExamFileName(Me._NowQuest.FileName, CShort(examNum), CShort(categoryNo))

                    Dim examfile As String = IO.Path.Combine(_StartMenu.StudyFolder.Path, projectFileName)
                    Dim backupfile As String = IO.Path.Combine(backupFolder, projectFileName)
                    If IO.File.Exists(backupfile) Then
                        If Not IO.File.Exists(examfile) Then
                            IO.File.Copy(backupfile, examfile)
                        End If
                        ' IOエラー回避策
                        IO.File.Delete(backupfile)
                    End If
                Next
            Next

            Me._deleteAllFiles(backupFolder)
            IO.Directory.Delete(backupFolder)
        End If

    End Sub

    ''' <summary>
    ''' Parks every study file in the backup folder, closing the open file before each delete. It
    ''' then copies back only the file of the project that holds container index. Example: if index
    ''' points at a task of exam 2, category 3, only that project's file returns to the study
    ''' folder.
    ''' </summary>
    Public Sub RefreshUserFile(index As Integer)
        Dim backupFolder As String = IO.Path.Combine(clsMosBase.GetHistoryFolderPath(), "backup")

        For examNum As Integer = 1 To clsMosBase.ExamQty
            For categoryNo = 1 To 7
                Dim projectFileName As String = clsMosBase.ExamFileName(Me._NowQuest.FileName, CShort(examNum), CShort(categoryNo))

                Dim examfile As String = IO.Path.Combine(_StartMenu.StudyFolder.Path, projectFileName)
                Dim backupfile As String = IO.Path.Combine(backupFolder, projectFileName)
                If IO.File.Exists(examfile) Then
                    If IO.File.Exists(backupfile) Then
                        ' IOエラー回避策
                        IO.File.Delete(backupfile)
                    End If
                    If Not IO.Directory.Exists(backupFolder) Then
                        IO.Directory.CreateDirectory(backupFolder)
                    End If
                    IO.File.Copy(examfile, backupfile)

                    _OfcApp.CloseFile()

                    IO.File.Delete(examfile)
                End If

            Next
        Next

        Dim container = Me._QuestContainerList(index)
        Dim categoryList As New clsExamQuestCategoryList
        categoryList.SetCategoryList(container.ExamQuest.ExamNo)
        Dim currentProjectFileName As String = clsMosBase.ExamFileName(Me._NowQuest.FileName, container.ExamQuest.ExamNo, categoryList.GetCategory(container.ExamQuest.QuestNo, False).CategoryNo)
        Dim currentStudyFile As String = IO.Path.Combine(_StartMenu.StudyFolder.Path, currentProjectFileName)
        Dim currentBackupFile As String = IO.Path.Combine(backupFolder, currentProjectFileName)

        If IO.File.Exists(currentBackupFile) Then
            IO.File.Copy(currentBackupFile, currentStudyFile)
        End If

    End Sub

    ''' <summary>
    ''' At the end of a review, every study file is moved into the backup folder, replacing any
    ''' older copy, after the open file is closed.
    ''' </summary>
    Private Sub _removeUserFileForReview()
        Dim backupFolder As String = IO.Path.Combine(clsMosBase.GetHistoryFolderPath(), "backup")

        If Not IO.Directory.Exists(backupFolder) Then
            IO.Directory.CreateDirectory(backupFolder)
        End If

        For examNum As Integer = 1 To clsMosBase.ExamQty
            For categoryNo = 1 To 7
                Dim projectFileName As String = clsMosBase.ExamFileName(_NowQuest.FileName, CShort(examNum), CShort(categoryNo))
                Dim examfile As String = IO.Path.Combine(_StartMenu.StudyFolder.Path, projectFileName)
                Dim backupfile As String = IO.Path.Combine(backupFolder, projectFileName)
                If IO.File.Exists(examfile) Then
                    If IO.File.Exists(backupfile) Then
                        ' IOエラー回避策
                        IO.File.Delete(backupfile)
                    End If

                    IO.File.Copy(examfile, backupfile)

                    _OfcApp.CloseFile()

                    ' IOエラー回避策
                    IO.File.Delete(examfile)
                End If

            Next
        Next

    End Sub
    ''' <summary>
    ''' Stops a helper process through NativeMethods, waits one second, then deletes every .pdf and
    ''' .doc file under the study folder, subfolders included.
    ''' </summary>
    Private Sub _deleteTmpFiles()
        'Clogプロセス停止
        Call NativeMethods.ECISKUtilKillProcess("glcnd.exe")
        System.Threading.Thread.Sleep(1000)

        Dim pdfFiles() As String = System.IO.Directory.GetFiles(_StartMenu.StudyFolder.Path, "*.pdf", IO.SearchOption.AllDirectories)
        For Each pdfFile In pdfFiles
            IO.File.Delete(pdfFile)
        Next

        Dim docFiles() As String = System.IO.Directory.GetFiles(_StartMenu.StudyFolder.Path, "*.doc", IO.SearchOption.AllDirectories)
        For Each docFile In docFiles
            IO.File.Delete(docFile)
        Next

    End Sub

    ''' <summary>
    ''' Deletes every file under path, subfolders included, except names ending in .pdf or .doc; the
    ''' folders themselves are kept. EndsWith is case-sensitive here, so a file ending in .PDF is
    ''' deleted.
    ''' </summary>
    Private Sub _deleteAllFiles(path As String)
        Dim files() As String = IO.Directory.GetFiles(path, "*", IO.SearchOption.AllDirectories)
        For Each filePath In files
            If Not filePath.EndsWith(".pdf") And Not filePath.EndsWith(".doc") Then
                ' IOエラー回避策
                IO.File.Delete(filePath)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies each project's history review file into the backup folder under its working-file
    ''' name, skipping any project that already has a parked copy, so RefreshProject can open the
    ''' review version. All containers of one project share the same pair of names, so only the
    ''' first one copies. It also sets timeStr the way RefreshProject does and leaves
    ''' _QuestCategoryList built for the last container's ExamNo.
    ''' </summary>
    Private Sub _removeHistoryFileToBackup()
        Dim backupFolder As String = IO.Path.Combine(clsMosBase.GetHistoryFolderPath(), "backup")
        If Not IO.Directory.Exists(backupFolder) Then
            IO.Directory.CreateDirectory(backupFolder)
        End If

        If _StartMenu.Exam.StartDateStr Is Nothing Then
            timeStr = _StartMenu.Exam.StartDate.ToString("yyyyMMddHHmmss")
        Else
            timeStr = _StartMenu.Exam.StartDateStr
        End If

        For contIndex As Integer = 0 To Me._QuestContainerList.Count - 1
            Dim container = Me._QuestContainerList(contIndex)
            Me._QuestCategoryList = New clsExamQuestCategoryList
            Me._QuestCategoryList.SetCategoryList(container.ExamQuest.ExamNo)
            Dim category As clsExamQuestCategory = Me._QuestCategoryList.GetCategory(container.ExamQuest.QuestNo, False)
            Dim historyFile As String = IO.Path.Combine(clsMosBase.GetHistoryFolderPath(), clsMosBase.ExamReviewFileName(container.ExamQuest.ProjectNo, timeStr))
            Dim projectFileName As String = clsMosBase.ExamFileName(container.ExamQuest.FileName, container.ExamQuest.ExamNo, category.CategoryNo)
            Dim backupfile As String = IO.Path.Combine(backupFolder, projectFileName)
            If IO.File.Exists(historyFile) AndAlso IO.File.Exists(historyFile) AndAlso Not IO.File.Exists(backupfile) Then
                IO.File.Copy(historyFile, backupfile)
            End If
        Next

    End Sub

#End Region

End Class
