''' <summary>
''' Shows a full-screen list of exam questions grouped under category headers, and returns control
''' to the owning exam on exit. SetData must run first. It keeps the exam reference that the exit
''' handler uses, and for each entry it stacks an optional header and a question control into a
''' scrolling panel. Load fits the form to the primary screen's working area and centres that panel.
''' </summary>
Public Class velrovikExamList
    Private velrovikExam As velrovikExam
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        Me.DoubleBuffered = True
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.pnlExamList.SyncMouseWheel(False)
        Me.pnlButtom.BackgroundImage = clsCommon.GetImageFromFile("bg_footer.png")
        pbpExit.SetImageFiles("btn_exam_exit.png", "btn_exam_exit_on.png", False)
        Me.pnlHead.BackColor = Color.FromArgb(37, 94, 188)
        Me.BackColor = Color.FromArgb(227, 235, 249)
    End Sub
    ''' <summary>
    ''' ロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub velrovikExamList_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        '表示位置を自動計算
        Dim rect As Rectangle = Screen.PrimaryScreen.WorkingArea
        Me.Size = New System.Drawing.Size(rect.Width, rect.Height)
        Me.Location = New Point(rect.Left, rect.Top)
        ' Centres the list panel horizontally: for a 1920-wide area and an 800-wide panel, Left
        ' becomes 960 - 400 = 560.
        Me.pnlExamList.Left = rect.Width / 2 - Me.pnlExamList.Width / 2
    End Sub
    ''' <summary>
    ''' 設定
    ''' </summary>
    ''' <param name="velrovikExam"></param>
    ''' <param name="questContainerList"></param>
    ''' <remarks></remarks>
    Public Sub SetData(ByVal velrovikExam As velrovikExam, ByVal questContainerList As List(Of clsExamQuestContainer))
        Me.velrovikExam = velrovikExam
        ' top is the y position for the next control, and each added control advances it by its
        ' own height, so rows stack with no gaps.
        Dim top As Integer = 0
        Dim projectCount As Integer = 0
        For i As Integer = 0 To questContainerList.Count - 1
            Dim ExamQuestCategoryList As New clsExamQuestCategoryList()
            'カテゴリーが返ってくる
            ExamQuestCategoryList.SetCategoryList(questContainerList(i).ExamQuest.ExamNo)
            ' Only entries for which a category is found get a header above them.
            Dim ExamQuestCategory As clsExamQuestCategory = ExamQuestCategoryList.GetCategory(questContainerList(i).ExamQuest.QuestNo, True)
            '問題見出し
            If IsNothing(ExamQuestCategory) = False Then
                ' projectCount counts the headers added so far and is passed to each question row,
                ' so rows before the first header receive 0.
                projectCount = projectCount + 1
                Dim ucExamListHeader As New ucExamListHeader()
                ucExamListHeader.Location = New Point(0, top)
                ucExamListHeader.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                ' Rows match the panel's client width, and the left and right anchors keep them
                ' stretched when the panel resizes.
                ucExamListHeader.Width = Me.pnlExamList.ClientSize.Width
                ucExamListHeader.SetData(i, ExamQuestCategory, questContainerList(i).ExamQuest.ProjectNo)
                top = top + ucExamListHeader.Height
                Me.pnlExamList.Controls.Add(ucExamListHeader)
            End If
            Dim ucExamListQuest As New ucExamListQuest()
            ucExamListQuest.Location = New Point(0, top)
            ucExamListQuest.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            ucExamListQuest.Width = Me.pnlExamList.ClientSize.Width
            ucExamListQuest.SetData(i, velrovikExam, questContainerList(i).ExamQuest, projectCount)
            top = top + ucExamListQuest.Height
            '最後の行
            If i = questContainerList.Count - 1 Then
                Dim pnl As New Panel()
                pnl.BackColor = System.Drawing.SystemColors.ControlDark
                ' The last row gets a one-pixel dark line along its own bottom edge, placed in the
                ' row's coordinates, which closes off the list.
                pnl.Location = New Point(0, (ucExamListQuest.Height - 1))
                pnl.Size = New System.Drawing.Size(ucExamListQuest.Width, 1)
                ucExamListQuest.Controls.Add(pnl)
            End If
            Me.pnlExamList.Controls.Add(ucExamListQuest)
        Next
    End Sub
    ''' <summary>
    ''' 閉じるボタンが押された
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pbpExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbpExit.Click
        ' The list form is disposed before the exam's own exit handler runs with the same sender
        ' and arguments.
        Me.Dispose()
        velrovikExam.pbpExit_Click(sender, e)
    End Sub
End Class
