' A Windows Forms screen that lists past exam attempts read by clsHistory and lets the user open
' one or refresh the list. On load, _MakeResult reads the history list and rebuilds pnlResultList
' with one ucResultExam row per attempt, plus one header panel per exam group. Clicking a row
' loads that attempt into the start menu's Exam property, clears the backup folder under the
' history path, and switches to the result form. A delete click rebuilds the list, and closing
' this form while it is shown closes the start menu instead.
Imports System.IO

Public Class velrovikHistory

    Private _StartMenu As velrovikStartMenu
    Private _Data As clsHistory

    Public Sub New()
        Me.InitializeComponent()

        Me.Icon = clsMosBase.GetMainIcon()
        Me.Text = clsMos.AppConstName
        ' This uses Visual Basic's default form instance of velrovikStartMenu, so every screen
        ' reached through it shares one Exam slot.
        Me._StartMenu = velrovikStartMenu


        Me.pnlHeader.BackColor = Color.White
        Me.lblHeadLine.BackColor = Color.FromArgb(&HFF90B2E2)
        Me.picTitle.Image = clsCommon.GetImageFromFile("bg_history_title.png")


        Me.pnlResultListHeader.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")

        Me.lblExamNo.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        Me.lblCount.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        Me.lblStartDate.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        Me.lblRate.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")

        Me.pnlResultList.BackColor = Color.FromArgb(&HFFDCE6F5)
        Me.BackColor = Color.FromArgb(&HFFDCE6F5)

        Me.pnlFooter.BackgroundImage = clsCommon.GetImageFromFile("bg_footer.png")

        Me.pbpStartMenu.SetImageFiles("btn_to_start_menu.png", "btn_to_start_menu_on.png", "btn_to_start_menu_on.png", "btn_to_start_menu_on.png", False)
        Me.pbpExit.SetImageFiles("btn_exit.png", "btn_exit_on.png", "btn_exit_on.png", "btn_exit_on.png", False)

        Me.pnlResultList.SyncMouseWheel(True)
    End Sub
    Private Sub velrovikHistory_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Me._MakeResult()
    End Sub
    ''' <summary>
    ''' This can run more than once (on load and after each delete), so it always rereads the
    ''' history file and replaces every row rather than adding to the existing ones.
    ''' </summary>
    Private Sub _MakeResult()

        Me._Data = New clsHistory()
        Me._Data.ReadListXml()

        ' Disposing a child also takes it out of the collection, so the loop walks from the end to
        ' keep the remaining indexes valid; Clear then empties whatever is left.
        For i As Integer = Me.pnlResultList.Controls.Count - 1 To 0 Step -1
            Me.pnlResultList.Controls(i).Dispose()
        Next
        Me.pnlResultList.Controls.Clear()

        Dim intIndex As Integer

        Dim intItems As Integer
        ' intIndex is a running 1-based number across all groups, not within one group; it goes to
        ' SetData and sets the tab order.
        intIndex = 1
        For Each strExamNo As String In Me._Data.ExamList.Items.Keys
            ' intItems counts down through the group, so a group of 3 attempts gives rows labelled
            ' 3回目, 2回目 and 1回目.
            intItems = Me._Data.ExamList.Items(strExamNo).Count
            For Each strKey As String In Me._Data.ExamList.Items(strExamNo).Keys
                Dim pnl As New System.Windows.Forms.Panel
                Dim ucResultExam As New ucResultExam
                ucResultExam.MinimumSize = New Size(0, ucResultExam.Height)
                ucResultExam.MaximumSize = New Size(0, ucResultExam.Height)
                ucResultExam.TabStop = False
                ucResultExam.Dock = DockStyle.Top
                ucResultExam.SetData(intIndex, Me._Data.ExamList.Items(strExamNo).Item(strKey))

                ' Only the last row of a group (intItems reaches 1) keeps its exam-number label
                ' and gets the header panel; earlier rows hide lblExamNo so the group number
                ' appears once.
                If intItems <= 1 Then
                    pnl.BackgroundImage = clsCommon.GetImageFromFile("bg_history_exam_header.png")
                    pnl.Width = pnl.BackgroundImage.Width
                    pnl.Height = pnl.BackgroundImage.Height
                    pnl.TabStop = False
                    pnl.MinimumSize = New Size(0, pnl.Height)
                    pnl.MaximumSize = New Size(0, pnl.Height)
                    pnl.Dock = DockStyle.Top
                    pnl.TabIndex = 0

                    Dim leftBorder As Label = New Label()
                    leftBorder.Location = New Point(0, 0)
                    leftBorder.Size = New Size(1, 34)
                    leftBorder.Anchor = AnchorStyles.Left
                    leftBorder.BackColor = Color.FromArgb(-7294222)
                    leftBorder.Visible = True
                    pnl.Controls.Add(leftBorder)
                    Dim rightBorder As Label = New Label()
                    rightBorder.Location = New Point(1007, 0)
                    rightBorder.Size = New Size(1, 34)
                    rightBorder.BackColor = Color.FromArgb(-7294222)
                    rightBorder.BringToFront()
                    rightBorder.Visible = True
                    pnl.Controls.Add(rightBorder)
                    Dim ExamNo As Label = New Label()
                    ExamNo.Location = New Point(42, 9)
                    ExamNo.Size = New Size(136, 20)
                    ' ExamRandomNo marks the random exam; any other key is parsed with CInt, so a
                    ' key that is not numeric would throw here.
                    If CInt(strExamNo) <> clsMosBase.ExamRandomNo Then
                        ExamNo.Text = String.Format("第{0}回模擬試験", CInt(strExamNo))
                    Else
                        ExamNo.Text = String.Format("ランダム試験", CInt(strExamNo))
                    End If

                    ExamNo.Font = New Font("ＭＳ ゴシック", 11.25, FontStyle.Bold)
                    ExamNo.BackColor = Color.White
                    ExamNo.Visible = True
                    pnl.Controls.Add(ExamNo)
                    Dim MosIcon As PictureBox = New PictureBox()
                    MosIcon.Image = clsCommon.GetImageFromFile("bg_history_exam_header_title.png")
                    MosIcon.Width = MosIcon.Image.Width
                    MosIcon.Height = MosIcon.Image.Height
                    MosIcon.Location = New Point(0, 0)
                    pnl.Controls.Add(MosIcon)
                Else
                    ucResultExam.lblExamNo.Visible = False
                End If

                ucResultExam.lblCount.Text = String.Format("{0}回目", CStr(intItems))

                ucResultExam.TabIndex = (intIndex + 1)

                AddHandler ucResultExam.UserResultClick, AddressOf ucResultExam_MouseUp
                AddHandler ucResultExam.UserDeleteClick, AddressOf ucDeleteExam_MouseUp
                Me.pnlResultList.Controls.Add(ucResultExam)

                ' The header panel is added right after the last row of its group, and both are
                ' docked to the top of the list.
                If intItems <= 1 Then
                    Me.pnlResultList.Controls.Add(pnl)
                End If

                intItems = intItems - 1
                intIndex = intIndex + 1
            Next
        Next

        ' Rebuilding can leave the list scrolled down, so the view is reset to the first row.
        Me.pnlResultList.VerticalScroll.Value = Me.pnlResultList.VerticalScroll.Minimum
    End Sub

    Public Sub ucResultExam_MouseUp(sender As Object, e As System.EventArgs)

        Me._StartMenu.Exam = Nothing
        ' XmlIndex from the clicked row chooses which attempt file is read; a read that returns
        ' Nothing is reported below instead of opening the result form.
        Me._StartMenu.Exam = Me._Data.ReadExamXml((CType(sender, ucResultExam).XmlIndex))
        ' The backup folder is cleared whether or not the read succeeded.
        _clearBackupDirectory()

        If Not IsNothing(Me._StartMenu.Exam) Then
            velrovikStartMenu.ChangeForm(Me, velrovikResult.GetType())
        Else
            dlgMessage.ShowDialog("ファイルの読み込みに失敗しました。", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End If

    End Sub

    ''' <summary>
    ''' Backup directoryを削除する
    ''' </summary>
    Private Sub _clearBackupDirectory()
        Dim dirTarget As String = Path.Combine(clsMosBase.GetHistoryFolderPath(), "backup")
        If Directory.Exists(dirTarget) Then
            ' Files are removed first, then the directory is deleted together with its emptied
            ' subfolders.
            Dim files = Directory.GetFiles(dirTarget, "*", SearchOption.AllDirectories)
            For Each strFile In files
                File.Delete(strFile)
            Next
            Directory.Delete(dirTarget, True)
        End If

    End Sub

    Public Sub ucDeleteExam_MouseUp(sender As Object, e As System.EventArgs)

        Me.Cursor = Cursors.WaitCursor
        ' The list is hidden while it is rebuilt and the wait cursor is shown, so the user does
        ' not see the rows being torn down and added back one by one.
        Me.pnlResultList.Visible = False
        Me._MakeResult()
        Me.pnlResultList.Visible = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub pbpStartMenu_Click(sender As System.Object, e As System.EventArgs) Handles pbpStartMenu.Click
        Me._StartMenu.ChangeForm(Me, GetType(velrovikStartMenu))

    End Sub

    Private Sub pbpExit_Click(sender As Object, e As EventArgs) Handles pbpExit.Click
        Me.Close()
    End Sub

    Private Sub velrovikHistory_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' While this form is shown, a close request is passed on to the start menu and this close
        ' is cancelled; once the form is hidden, the close goes through normally.
        If Me.Visible Then
            Me._StartMenu.Close()
            e.Cancel = True
        End If
    End Sub

End Class
