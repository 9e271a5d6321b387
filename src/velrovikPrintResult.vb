''' <summary>
''' Builds a printable result sheet for the exam held by the start-menu form. The constructor fills
''' the title, course and level labels from shared clsMos values. On Load the form reads that exam's
''' data and builds the per-standard rows, the question list split over two column panels, the exam
''' summary labels, and a radar chart of per-standard right rates. Every helper reads _StartMenu, so
''' each relies on Load assigning it before they run.
''' </summary>
Public Class velrovikPrintResult

    ''' <summary>
    ''' Load assigns this from the velrovikStartMenu default form instance, not a new form, so it
    ''' sees whatever exam that open form currently holds.
    ''' </summary>
    Private _StartMenu As velrovikStartMenu

    Public Sub New()

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Text = clsMos.AppConstName
        Me.lblAppName.Text = clsMos.PrintTitleName
        Me.lblTextName.Text = clsMos.CourseName
        Me.lblLevelName.Text = clsMos.LevelName

        ' 色
        Me.pnlQuestListHeader.BackColor = Color.FromArgb(37, 94, 188)
        ' Both column headers get the same colour so the two halves of the question list match.
        Me.pnlQuestListHeader2.BackColor = Color.FromArgb(37, 94, 188)


    End Sub

    Private Sub velrovikPrintResult_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ' 開始フォーム
        Me._StartMenu = velrovikStartMenu

        '基準リスト取得
        Dim StandardList As List(Of clsStandard) = _StartMenu.Exam.GetStandardCountList()
        ' There is one rate slot per standard, in list order; an empty list gives a zero-length
        ' array.
        Dim Rates(StandardList.Count - 1) As Integer
        For i As Integer = 0 To Rates.Length - 1
            Rates(i) = StandardList(i).GetRightRate()
        Next

        '基準データ作成
        _MakeStandard()

        '問題データ作成
        _MakeQuest()


        '試験情報
        _MakeExam()

        ' レーダーチャート
        Dim objRadarChart As New clsRadarChart(Me.picRadar)
        ' The radius is 80 pixels inside picRadar, and the rates are plotted in the same order as
        ' the standard rows.
        objRadarChart.IsLargeThumbnail = False
        objRadarChart.Radius = 80
        objRadarChart.WriteChart(Rates)


    End Sub

    ''' <summary>
    ''' 試験情報作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub _MakeExam()

        '試験名
        If _StartMenu.Exam.IsRandom = True Then
            'ランダム
            Me.lblSelectExam.Text = "ランダム試験"

        Else
            '第〇回模擬試験
            Me.lblSelectExam.Text = String.Format("第{0}回模擬試験", _StartMenu.Exam.ExamNo)

        End If

        ' One timer is reused for both times; UseTime is overwritten before each
        ' GetResultTimeString call.
        Dim objTimer As New clsExamTimer(True)

        '実施日
        Me.lblStartDate.Text = Me._StartMenu.Exam.StartDate.ToString("yyyy.MM.dd")

        '試験時間
        If Me._StartMenu.Exam.NoUseTimeCount = True Then
            Me.lblExamTime.Text = "--:--"
        Else
            objTimer.UseTime = Me._StartMenu.Exam.ExamTime
            Me.lblExamTime.Text = objTimer.GetResultTimeString()
        End If

        '復習時間
        If Me._StartMenu.Exam.NoUseTimeCount = True Or Me._StartMenu.Exam.ReviewTime = Nothing Then
            ' Dashes appear when time counting was off or ReviewTime equals its type's default
            ' value; Or evaluates both sides.
            Me.lblReviewTime.Text = "--:--"
        Else
            objTimer.UseTime = Me._StartMenu.Exam.ReviewTime
            Me.lblReviewTime.Text = objTimer.GetResultTimeString()
        End If

        ' The checkbox mirrors NoUseTimeCount, so checked means times were not counted.
        Me.chkUseTimeCount.Checked = Me._StartMenu.Exam.NoUseTimeCount
        Me.chkUseResult.Checked = Me._StartMenu.Exam.UseResult
        Me.chkUseAnswer.Checked = Me._StartMenu.Exam.UseAnswer

        '得点率
        Me.lblExamRate.Text = CInt(Me._StartMenu.Exam.GetAnswerRate())

    End Sub


    ''' <summary>
    ''' 基準データ作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub _MakeStandard()
        ' The array is sized from clsMos.StandardList, but its rows are filled by index from the
        ' exam's list, which needs at least as many entries.
        Dim objStandards(clsMos.StandardList.Length - 1) As ucPrintResultStandard
        Dim StartY As Integer = 0
        Dim StandardList As List(Of clsStandard)

        StandardList = Me._StartMenu.Exam.GetStandardCountList


        For i As Integer = 0 To objStandards.Length - 1

            objStandards(i) = New ucPrintResultStandard

            objStandards(i).Location = New Point(0, StartY)
            objStandards(i).SetData(StandardList(i))

            ' Rows stack downward: with a row height of 30, rows land at Y 0, 30 and 60.
            StartY = StartY + objStandards(i).Height
        Next


        '追加
        Me.pnlStandardList.Controls.AddRange(objStandards)

    End Sub


    ''' <summary>
    ''' 問題データ作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub _MakeQuest()

        '問題数作成
        Dim Category As New clsExamQuestCategoryList
        Category.SetCategoryList(Me._StartMenu.Exam.ExamNo)

        '配置データ
        Dim i, j As Integer
        Dim columnBottom() As Integer
        Dim PanelCount As Integer
        Dim LayoutPanel As Panel()
        Dim rowsPerColumn As Integer


        Dim objQuestList As New List(Of ucPrintResultQuest)

        '問題作成
        Dim CategoryNo As Integer = 0
        Dim objCategory As clsExamQuestCategoryList
        Dim QuestCategory As clsExamQuestCategory
        Dim objCategoryQuest As ucPrintResultQuest
        Dim objQuest As ucPrintResultQuest

        For i = 0 To Me._StartMenu.Exam.QuestList.Count - 1

            objCategory = New clsExamQuestCategoryList
            ' The category list is rebuilt from each question's own ExamNo, so in a mixed exam the
            ' headings come from that question's source exam.
            objCategory.SetCategoryList(Me._StartMenu.Exam.QuestList(i).ExamNo)

            ' When a category is returned for this question, a heading row goes before it. The
            ' heading shares the question's number i+1 and carries a running CategoryNo of 1, 2
            ' and so on.
            QuestCategory = objCategory.GetCategory(Me._StartMenu.Exam.QuestList(i).QuestNo, True)
            If IsNothing(QuestCategory) = False Then

                CategoryNo = CategoryNo + 1

                'カテゴリーの問題
                objCategoryQuest = New ucPrintResultQuest
                objCategoryQuest.SetCategoryData(CInt(i + 1), CType(CategoryNo, Int16), QuestCategory.Title)
                objQuestList.Add(objCategoryQuest)
            End If

            'その後、問題を追加
            objQuest = New ucPrintResultQuest
            objQuest.SetData(CInt(i + 1), Me._StartMenu.Exam.QuestList(i))
            objQuestList.Add(objQuest)
        Next


        '配置設定
        rowsPerColumn = 21
        ' Headings and questions both count as rows, and each of the two columns takes at most 21.
        ' columnBottom holds the next free Y in each column.
        columnBottom = New Integer() {0, 0}

        LayoutPanel = {Me.pnlQuestList, Me.pnlQuestList2}

        PanelCount = 0
        j = 1

        For i = 0 To objQuestList.Count - 1

            '改行
            If j > rowsPerColumn Then
                ' After 21 rows, placement moves to the second column. The 43rd row would need a
                ' third panel, so the loop stops and later rows are not placed.
                PanelCount = PanelCount + 1
                j = 1

                If PanelCount >= 2 Then
                    Exit For
                End If
            End If

            '高さシフト
            objQuestList(i).Location = New Point(0, columnBottom(PanelCount))

            '配置
            LayoutPanel(PanelCount).Controls.Add(objQuestList(i))
            columnBottom(PanelCount) += objQuestList(i).Height

            j = j + 1
        Next

        '仕切り線移動
        Me.Label15.Location = New Point(0, columnBottom(0))
        Me.Label15.Visible = True

        ' Each divider sits just below its column's last row. If the second column is empty,
        ' columnBottom(1) is 0 and the divider sits at the top.
        Me.Label20.Location = New Point(0, columnBottom(1))
        Me.Label20.Visible = True

    End Sub

    Private Sub pnlPrint_Paint(sender As Object, e As PaintEventArgs) Handles pnlPrint.Paint

    End Sub

End Class
