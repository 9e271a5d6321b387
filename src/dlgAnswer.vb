' Shows every exam question as a row in pnlQuestList and plays the selected question's answer
' animation in ucAnswer, with the question text shown in pnlExam. Rows are grouped into bands of
' two alternating colours, and a new band starts at each question whose Task is 1. The constructor
' records the starting index and one-question mode, and Load builds the rows and selects the
' starting question. Every selection, whether clicked or programmatic, goes through
' _questCaseMouseUp. It clears the previous row's marks, updates _ActiveQuestIndex, rebuilds
' pnlExam, starts the animation and refreshes the buttons. Prev, Next, the keys and PlayFinish
' first ask ucAnswer to step within the animation and change question only when it cannot.
Option Explicit On
Option Strict On

Public Class dlgAnswer
    ''' <summary>
    ''' Supplies the Exam whose QuestList drives every row, header, scroll position and animation;
    ''' positions in QuestList match positions in _QuestList.
    ''' </summary>
    Private _StartMenu As velrovikStartMenu
    ''' <summary>
    ''' When True, the list is hidden and Prev/Next only step inside ucAnswer, never to another
    ''' question.
    ''' </summary>
    Protected _IsOneQuest As Boolean = False
    ''' <summary>
    ''' One row per exam question, indexed like Exam.QuestList; it stays Nothing until _MakeQuest
    ''' runs on Load, so members that read its Length need Load to have happened.
    ''' </summary>
    Protected _QuestList As ucAnswerQuest()
    ''' <summary>
    ''' Index into Exam.QuestList of the shown question; it is seeded by the constructor and
    ''' replaced on each selection.
    ''' </summary>
    Private _ActiveQuestIndex As Integer = 0
    Private _QuestCheckList As New Dictionary(Of Integer, ucPictureCheckboxPanel)
    ''' <summary>
    ''' Holds the question-text control most recently built by _MakeQuestPanel; each selection
    ''' replaces it.
    ''' </summary>
    Private ucEQ As ucAnswerExamQuest = Nothing

    ''' <summary>
    ''' Starts at question 0.
    ''' </summary>
    Public Sub New(Optional isOneQuest As Boolean = False)
        Me.New(0, isOneQuest)
    End Sub

    ''' <summary>
    ''' questIndex is not range-checked here; _MakeQuest later indexes Exam.QuestList with it for
    ''' the scroll position.
    ''' </summary>
    Public Sub New(questIndex As Integer, Optional isOneQuest As Boolean = False)
        MyBase.New()
        ' Call from Designer
        InitializeComponent()
        ' Add constractor
        Me._ActiveQuestIndex = questIndex
        Me._IsOneQuest = isOneQuest
        ' This uses the default instance of velrovikStartMenu, whose settings seed the sound and
        ' auto-play switches.
        Me._StartMenu = velrovikStartMenu
        Me.Text = clsMos.AppConstName

        Me.pnlFooter.BackgroundImage = clsCommon.GetImageFromFile("bg_footer.png")
        Me.pnlQuestList.BackgroundImage = clsCommon.GetImageFromFile("bg_answer_exam.png")

        '' Button setting
        Me.pcpSound.SetImageFiles("btn_anim_sound.png", "btn_anim_sound_none.png", "btn_anim_sound_on.png", "btn_anim_sound_none_on.png")
        Me.pcpAuto.SetImageFiles("btn_anim_auto.png", "btn_anim_auto_none.png", "btn_anim_auto_on.png", "btn_anim_auto_none_on.png")
        Me.pbpPrev.SetImageFiles("btn_anim_prev.png", "btn_anim_prev_on.png", "btn_anim_prev_on.png", "btn_anim_prev_on.png", False)
        Me.pbpNext.SetImageFiles("btn_anim_next.png", "btn_anim_next_on.png", "btn_anim_next_on.png", "btn_anim_next_on.png", False)
        Me.pbpClose.SetImageFiles("btn_close.png", "btn_close_on.png", "btn_close_on.png", "btn_close_on.png", False)

        ' The toggles start from the start menu's answer settings; changes reach ucAnswer through
        ' their MouseUp handlers.
        Me.pcpAuto.Checked = _StartMenu.IsAnswerAutoPlay
        Me.pcpSound.Checked = _StartMenu.IsAnswerSoundOn
        ' Hiding the list also changes layout, because _MakeQuestPanel passes this visibility to
        ' SetQuestBaseSize.
        If Me._IsOneQuest Then
            Me.pnlQuestList.Visible = False
        End If
        Me.pnlQuestList.SyncMouseWheel(True)
    End Sub

    ''' <summary>
    ''' Rows are built here rather than in the constructor, so _QuestList exists only from Load
    ''' onward.
    ''' </summary>
    Private Sub dlgAnswer_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Call Me._MakeQuest()
    End Sub


    Public Function IsQuestCheckExist(questIndex As Integer) As Boolean
        Return Me._QuestCheckList.ContainsKey(questIndex)
    End Function

    ''' <summary>
    ''' 対象のIndexがチェックされているか返す
    ''' </summary>
    ''' <param name="questIndex">対象のIndex</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function QuestChecked(questIndex As Integer) As Boolean
        ' AndAlso short-circuits, so an index with no entry reads as False instead of Item
        ' throwing.
        Return Me._QuestCheckList.ContainsKey(questIndex) AndAlso Me._QuestCheckList.Item(questIndex).Checked
    End Function

    ''' <summary>
    ''' Lays rows out left to right, and a Task 1 question starts a new band, header and row.
    ''' Example with Tasks 1,2,1 and row height h: q0's header sits at (6,2), q0 at 6+headerWidth+5
    ''' and q1 further right on y 2; q2 opens a band at y 2+h+1 with pointX reset to 6.
    ''' </summary>
    Private Sub _MakeQuest()
        ' Count-1 as the upper bound gives one slot per question.
        ReDim Me._QuestList(Me._StartMenu.Exam.QuestList.Count - 1)
        Dim rowTop As Integer = 2

        Dim pointX As Integer = 6
        Dim headerNo As Integer = 1
        Dim t As Integer
        Dim maxIndex As Integer = Me._QuestList.Length - 1
        Dim isDarkBand As Boolean = True
        Dim pointY As Integer = 2
        ' Starts as an unattached panel so the SendToBack below has a target even before the first
        ' Task 1 question; only panels created at a Task 1 are added to pnlQuestList.
        Dim bandPanel As New Panel

        For i As Integer = 0 To maxIndex
            t = Me._StartMenu.Exam.QuestList(i).Task
            Me._QuestList(i) = New ucAnswerQuest

            If t = 1 Then
                bandPanel = New Panel
                Dim header As ucAnswerHeader = New ucAnswerHeader
                ' Each band is one question high plus 1 pixel, matching the row step used for
                ' rowTop below.
                bandPanel.Size = New Size(Me.pnlQuestList.Width - 17, Me._QuestList(i).Height + 1)
                bandPanel.Location = New Point(0, pointY)
                ' pointY steps band by band with the same height+1 step that rowTop uses, so each
                ' band lines up behind its row.
                pointY += Me._QuestList(i).Height + 1

                ' Flips the flag so consecutive bands and their headers alternate between the two
                ' colours.
                If isDarkBand Then
                    bandPanel.BackColor = Color.FromArgb(&H99, &HB7, &HE3)
                    header.BackColor = Color.FromArgb(&H99, &HB7, &HE3)
                    isDarkBand = False
                Else
                    bandPanel.BackColor = Color.FromArgb(&HC9, &HDB, &HF1)
                    header.BackColor = Color.FromArgb(&HC9, &HDB, &HF1)
                    isDarkBand = True
                End If
                Me.pnlQuestList.Controls.Add(bandPanel)

                header.TabStop = False
                ' Headers are numbered from 1, one per band.
                header.setData(headerNo)
                headerNo += 1
                ' rowTop is used as the row's vertical position. The first row stays at 2, and
                ' each later row moves down by question height plus 1.
                If i <> 0 Then
                    rowTop += Me._QuestList(i).Height + 1
                End If
                pointX = 6
                header.Location = New Point(pointX, rowTop)

                Me.pnlQuestList.Controls.Add(header)
                ' Leaves a 5-pixel gap before the first question on the row.
                pointX += header.Width + 5
            End If

            Me._QuestList(i).Location = New Point(pointX, rowTop)
            ' Passes i, the same index later used to look the question up in Exam.QuestList.
            Me._QuestList(i).SetData(i, Me._StartMenu.Exam.QuestList(i))
            pointX += Me._QuestList(i).Width + 5
            Me._QuestList(i).TabStop = False
            Me.pnlQuestList.Controls.Add(Me._QuestList(i))
            ' Keeps the current band behind its header and the rows added after it.
            bandPanel.SendToBack()
            ' Every row's case click is routed to the same selection path.
            AddHandler Me._QuestList(i).UserCaseMouseUp, AddressOf Me.ucQuestCase_MouseUp
        Next
        ' Scrolls by ProjectNo; for example, ProjectNo 3 gives a scroll position of (3-1)*17 = 34.
        Me.pnlQuestList.AutoScrollPosition = New Point(0, (Me._StartMenu.Exam.QuestList(Me._ActiveQuestIndex).ProjectNo - 1) * 17)

        ' isTop True starts the initial animation from its first step.
        Call Me._SetActiveCase(Me._ActiveQuestIndex, True)
    End Sub
    ''' <summary>
    ''' 問題文を生成する
    ''' </summary>
    ''' <param name="examPanel"></param>
    ''' <param name="questIndex"></param>
    ''' <remarks></remarks>
    Private Sub _MakeQuestPanel(examPanel As Panel, questIndex As Integer)
        Dim eq As clsExamQuest = Me._StartMenu.Exam.QuestList(questIndex)
        Dim controlCount As Integer = examPanel.Controls.Count()
        ' Disposing a WinForms control removes it from its parent's Controls, which shifts
        ' indexes, so the loop runs backwards to keep the remaining indexes valid.
        For i As Integer = controlCount - 1 To 0 Step -1
            examPanel.Controls(i).Dispose()
        Next

        examPanel.Controls.Clear()
        Me.ucEQ = New ucAnswerExamQuest()
        ' AutoSize stays off while docking and SetData run, and is switched on only afterwards.
        Me.ucEQ.AutoSize = False
        Me.ucEQ.TabStop = False
        Me.ucEQ.Dock = DockStyle.Top
        Me.ucEQ.SetQuestBaseSize(Me.pnlQuestList.Visible)
        Me.ucEQ.SetData(0, questIndex, eq, False, False, Nothing)
        Me.ucEQ.AutoSize = True
        examPanel.Controls.Add(Me.ucEQ)
        AddHandler Me.ucEQ.Resize, AddressOf Me.ucEQ_Resize
        Me.Refresh()
    End Sub

    Private Function _GetActiveQuest() As ucAnswerQuest
        Return Me._GetActiveQuest(Me._ActiveQuestIndex)
    End Function
    Private Function _GetActiveQuest(questIndex As Integer) As ucAnswerQuest
        ' An out-of-range index such as -1 returns Nothing, which makes _SetActiveCase do nothing.
        If (questIndex >= 0 And questIndex < Me._QuestList.Length) Then
            Return Me._QuestList(questIndex)
        Else
            Return Nothing
        End If
    End Function

    Private Function _GetActiveCase() As ucPictureCheckboxPanel
        Return Me._GetActiveCase(Me._ActiveQuestIndex)
    End Function

    Private Function _GetActiveCase(questIndex As Integer) As ucPictureCheckboxPanel
        Dim uQuest As ucAnswerQuest = Me._GetActiveQuest(questIndex)
        If Not IsNothing(uQuest) Then
            ' A row's pcpCase1 is the checkbox that marks it as the selected question.
            Return uQuest.pcpCase1
        Else
            Return Nothing
        End If
    End Function

    Private Sub _SetActiveCase(questIndex As Integer, isTop As Boolean)
        Dim eCase As ucPictureCheckboxPanel = Me._GetActiveCase(questIndex)
        If Not IsNothing(eCase) Then
            ' The cast requires the case to sit directly inside a ucAnswerQuest.
            Dim eQuests As ucAnswerQuest = CType(eCase.Parent, ucAnswerQuest)
            eQuests.QuestNoChecked = True
            eCase.Checked = True
            ' Marks are set first, then the same routine a click uses does the rest.
            Call Me._questCaseMouseUp(eCase, isTop)
        End If
    End Sub

    Private Sub _RefreshButton()
        If Me._IsOneQuest = False Then
            ' A button stays visible while ucAnswer can still step, even at either end of the
            ' list; at index 0 with CanPrev False, Prev is hidden.
            Me.pbpPrev.Visible = (Me._ActiveQuestIndex > 0) Or Me.ucAnswer.CanPrev
            Me.pbpNext.Visible = (Me._ActiveQuestIndex < Me._StartMenu.Exam.QuestList.Count - 1) Or Me.ucAnswer.CanNext
        Else
            Me.pbpPrev.Visible = Me.ucAnswer.CanPrev
            Me.pbpNext.Visible = Me.ucAnswer.CanNext
        End If
    End Sub

    Public Sub ucAnswer_ChangeStep(sender As System.Object, e As System.EventArgs) Handles ucAnswer.ChangeStep
        ' 動作中に前の問題にも変更可能
        ' 動作が終わった時に、次の問題に戻れるかどうかで、ボタンを制御する
        Call Me._RefreshButton()
    End Sub

    ''' <summary>
    ''' Finishing playback acts like Next, then the list is scrolled to the question that is now
    ''' active.
    ''' </summary>
    Public Sub ucAnswer_PlayFinish(sender As System.Object, e As System.EventArgs) Handles ucAnswer.PlayFinish
        Call Me.pbpNext_Click(Me.pbpNext, EventArgs.Empty)
        Me.pnlQuestList.AutoScrollPosition = New Point(0, (Me._StartMenu.Exam.QuestList(Me._ActiveQuestIndex).ProjectNo - 1) * 17)
    End Sub

    ''' <summary>
    ''' 左ペインの問題番号がクリックされた時に、リッチテキストにテキストを設定する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub ucQuestCase_MouseUp(sender As System.Object, e As System.EventArgs)
        ' A click always starts the animation from the top.
        Call Me._questCaseMouseUp(sender, True)
    End Sub

    Private Sub _questCaseMouseUp(sender As System.Object, isTop As Boolean)

        Dim ucCase As ucPictureCheckboxPanel = CType(sender, ucPictureCheckboxPanel)
        Dim ucQuests As ucAnswerQuest = CType(ucCase.Parent, ucAnswerQuest)

        Dim activeQuest As ucAnswerQuest = Me._GetActiveQuest()
        Dim activeCase As ucPictureCheckboxPanel = Me._GetActiveCase()

        ' 排他選択
        If Not IsNothing(activeCase) Then
            If Not ucCase.Equals(activeCase) Then
                activeCase.Checked = False
            Else
                activeCase.Checked = True
            End If
        End If

        If Not IsNothing(activeQuest) Then
            If Not ucQuests.Equals(activeQuest) Then
                activeQuest.QuestNoChecked = False
            Else
                activeQuest.QuestNoChecked = True
            End If
        End If
        ' _GetActiveQuest and _GetActiveCase above read the old index, so the index may only
        ' change after the previous row's marks are handled.
        Me._ActiveQuestIndex = ucQuests.QuestIndex

        ' 問題の作成
        Call Me._MakeQuestPanel(Me.pnlExam, ucQuests.QuestIndex)

        ' Taskリストの生成
        Dim questCategoryList As New clsExamQuestCategoryList()
        ' The category comes from the exam's category list looked up by QuestNo; it is the third
        ' argument to PlayAnimation.
        questCategoryList.SetCategoryList(Me._StartMenu.Exam.QuestList(ucQuests.QuestIndex).ExamNo)
        Dim t As Int16 = questCategoryList.GetCategory(Me._StartMenu.Exam.QuestList(ucQuests.QuestIndex).QuestNo, False).CategoryNo
        ' isTop is True for clicks and Next and False for Prev, so ucAnswer knows which end to
        ' start from.
        Call Me.ucAnswer.PlayAnimation(Me._StartMenu.Exam.QuestList(ucQuests.QuestIndex).ExamNo, _
                                          Me._StartMenu.Exam.QuestList(ucQuests.QuestIndex).QuestNo, _
                                          t, _
                                          Me._StartMenu.Exam.QuestList(ucQuests.QuestIndex).Task, _
                                          isTop)
        Call Me._RefreshButton()
    End Sub

    Private Sub pcpSound_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles pcpSound.MouseUp
        Call Me.ucAnswer.SetIsSound(Me.pcpSound.Checked)
    End Sub

    Private Sub pcpAuto_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles pcpAuto.MouseUp
        Call Me.ucAnswer.SetIsAutoPlay(Me.pcpAuto.Checked)
    End Sub

    Private Sub pbpPrev_Click(sender As System.Object, e As System.EventArgs) Handles pbpPrev.Click
        ' ここからの戻り
        ' 動作処理自体は、ucAnserを制御する
        If Not Me.ucAnswer.PrevStep() Then
            Dim questIndex As Integer = Me._ActiveQuestIndex

            Dim hasAct As Boolean = False
            If Me._IsOneQuest = False Then
                questIndex -= 1
                hasAct = True
            End If
            If (hasAct) Then
                Call Me._SetActiveCase(questIndex, False)
            End If
        End If

        Call Me._RefreshButton()
    End Sub

    Private Sub pbpNext_Click(sender As System.Object, e As System.EventArgs) Handles pbpNext.Click
        ' ここからの進み
        ' 動作処理自体は、ucAnserを制御する
        If Not Me.ucAnswer.NextStep() Then
            Dim questIndex As Integer = Me._ActiveQuestIndex
            Dim hasAct As Boolean = False
            ' 次の問題があれば
            If (questIndex < Me._StartMenu.Exam.QuestList.Count - 1) And Me._IsOneQuest = False Then
                questIndex += 1
                hasAct = True
            End If
            If hasAct Then
                Call Me._SetActiveCase(questIndex, True)
            End If
        End If
        ' Runs in every case, because a step inside ucAnswer can also change CanPrev and CanNext.
        Call Me._RefreshButton()
    End Sub

    Private Sub pbpClose_Click(sender As System.Object, e As System.EventArgs) Handles pbpClose.Click
        Me.Close()
    End Sub
    Private Sub rtbQuest_Enter(sender As System.Object, e As System.EventArgs)
        ' 使わないかもしれないけど
        Me.pnlFooter.Focus()
    End Sub

    Private Sub dlgAnswer_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Lets ucAnswer release its sound when the dialog closes.
        Me.ucAnswer.CloseSound()
    End Sub

    Private Sub dlgAnswer_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' ControlChars.Back is Backspace. These keys reach the form because KeyPreview is True.
        If e.KeyChar = ControlChars.Back Then
            ' Keys act only when the matching button is visible, so they follow the same limits as
            ' the buttons.
            If Me.pbpPrev.Visible Then
                Call Me.pbpPrev_Click(Me.pbpPrev, EventArgs.Empty)
            End If
        ElseIf e.KeyChar = ControlChars.Cr Then
            ' Enter
            If Me.pbpNext.Visible Then
                Call Me.pbpNext_Click(Me.pbpNext, EventArgs.Empty)
            End If
        End If
    End Sub

    Private Sub dlgAnswer_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Arrow keys are handled on KeyUp, and Backspace and Enter on KeyPress; they reach the
        ' same handlers with the same visibility checks.
        If e.KeyCode = Keys.Left Then
            If Me.pbpPrev.Visible Then
                Call pbpPrev_Click(pbpPrev, EventArgs.Empty)
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If Me.pbpNext.Visible Then
                Call pbpNext_Click(pbpNext, EventArgs.Empty)
            End If
        End If
    End Sub


    Private Sub ucEQ_Resize(sender As Object, e As EventArgs)
    End Sub

End Class
