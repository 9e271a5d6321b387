' Builds and drives the results screen shown after an exam, reading the finished exam from the
' start menu's Exam object. Load draws a radar chart of per-standard right rates, fills the
' standard list, builds the question list with its headers, and draws the answer-rate bar graph.
' Footer buttons switch forms through ChangeForm, open review modes, or print or save the results
' as a PDF. The resize handler and the timer debounce the resizing of the standard rows. The
' answer-dialog handler syncs review checkmarks back into the question rows.
Option Explicit On

Imports System.Drawing.Printing
''' <summary>
''' Result screen shown after an exam. It reads everything from the Exam held by the default
''' velrovikStartMenu instance and navigates through velrovikStartMenu.ChangeForm.
''' </summary>
Public Class velrovikResult

    ''' <summary>
    ''' Set in Load from the default start-menu instance; every handler after Load reads the exam
    ''' through it, so none of them may run before Load.
    ''' </summary>
    Private _StartMenu As velrovikStartMenu
    ''' <summary>
    ''' LastWidth and LastHeight hold the form size seen at the previous timer tick, which lets
    ''' timRefresh_Tick tell whether resizing has stopped; both start at zero.
    ''' </summary>
    Private LastWidth As Integer
    Private LastHeight As Integer

    ''' <summary>
    ''' Styles the static chrome by loading images by file name and setting fixed colours; the
    ''' data-dependent content is built later in Load.
    ''' </summary>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        Me.Icon = clsMosBase.GetMainIcon
        Me.Text = clsMos.AppConstName

        pnlHeader.BackColor = Color.White
        picTitle.Image = clsCommon.GetImageFromFile("bg_result_title.png")
        pnlBody.BackColor = Color.FromArgb(&HFFDCE6F5)
        lblHeadLine.BackColor = Color.FromArgb(&HFF90B2E2)
        pnlStatus.BackgroundImage = clsCommon.GetImageFromFile("bg_result_status.png")
        'Start Radar
        picRateScale.Image = clsCommon.GetImageFromFile("img_graph_scale_lerge.png")
        'Start Rate
        pnlRate.BackColor = Color.White
        lblRateHeader.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        lblRateHeaderFooterLine.BackColor = Color.FromArgb(&HFF90B2F2)
        lblRateLeftLine.BackColor = Color.FromArgb(&HFF90B2F2)
        lblRateRightLine.BackColor = Color.FromArgb(&HFF90B2F2)
        lblRateFooterLine.BackColor = Color.FromArgb(&HFF90B2F2)
        'Start StandardList
        pnlStandardList.BackColor = Color.White
        lblStandardListLeftLine.BackColor = Color.FromArgb(&HFF90B2F2)
        lblStandardListRightLine.BackColor = Color.FromArgb(&HFF90B2F2)
        lblStandardListFooterLine.BackColor = Color.FromArgb(&HFF90B2F2)
        'Start QuestList
        lblQuestListLine.BackColor = Color.FromArgb(&HFF90B2F2)
        pnlFooter.BackgroundImage = clsCommon.GetImageFromFile("bg_footer.png")
        ' Each picture button gets a normal image and an image used for its highlighted state.
        pbpReviewMiss.SetImageFiles("btn_to_review_miss.png", "btn_to_review_miss_on.png", False)
        pbpReviewCheckOn.SetImageFiles("btn_to_review_check_on.png", "btn_to_review_check_on_on.png", False)
        pbpReviewCheckOff.SetImageFiles("btn_to_review_no_check.png", "btn_to_review_no_check_on.png", False)
        pbpPrint.SetImageFiles("btn_to_print.png", "btn_to_print_on.png", False)
        pbpStartMenu.SetImageFiles("btn_to_start_menu.png", "btn_to_start_menu_on.png", False)
        pbpHistory.SetImageFiles("btn_to_history.png", "btn_to_history_on.png", False)
        pbpExit.SetImageFiles("btn_exit.png", "btn_exit_on.png", False)
        ' The three option checkboxes share the same pair of checkbox images; _MakeExam sets their
        ' Checked state.
        pcpUseTimeCount.SetImageFiles("bg_small_checkbox.png", "bg_small_checkbox_on.png")
        pcpUseResult.SetImageFiles("bg_small_checkbox.png", "bg_small_checkbox_on.png")
        pcpUseAnswer.SetImageFiles("bg_small_checkbox.png", "bg_small_checkbox_on.png")
        pnlQuestList.SyncMouseWheel(True)

    End Sub

    ''' <summary>
    ''' Order matters: the start-menu reference must be set first, because every _Make method reads
    ''' _StartMenu.Exam.
    ''' </summary>
    Private Sub velrovikResult_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        _StartMenu = velrovikStartMenu
        'Make Radar
        Dim list = _StartMenu.Exam.GetStandardCountList
        ' One rate per standard, in the same order that GetStandardCountList returns them; with
        ' three standards the array has indexes 0 to 2.
        Dim rateList(list.Count - 1) As Integer
        For i As Integer = 0 To rateList.Length - 1
            rateList(i) = list(i).GetRightRate
        Next
        Dim radarChart As New clsRadarChart(picRadar)
        radarChart.WriteChart(rateList)

        _MakeStandard()
        _MakeQuest()
        _MakeExam()

        ' Calls the tick handler directly. On the first call LastWidth and LastHeight are still
        ' zero, so it only records the current size, and the row heights are applied on a later
        ' tick once the size is unchanged.
        timRefresh_Tick(Me, EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' Fills the summary area: the start date, the exam and review times, the three option flags,
    ''' and a bar graph of the overall answer rate.
    ''' </summary>
    Private Sub _MakeExam()

        'Start Title
        Dim examTimer As New clsExamTimer(True)
        ' The date is formatted with dots as separators, for example 2024.03.05.
        lblStartDate.Text = _StartMenu.Exam.StartDate.ToString("yyyy.MM.dd")

        'Start ExamTimer
        If _StartMenu.Exam.NoUseTimeCount Then
            lblExamTime.Text = "--:--"
        Else
            ' One timer object formats both durations; UseTime is reassigned before each
            ' GetResultTimeString call.
            examTimer.UseTime = _StartMenu.Exam.ExamTime
            lblExamTime.Text = examTimer.GetResultTimeString
        End If

        'Start ReviewTime
        If _StartMenu.Exam.NoUseTimeCount = True Or velrovikExam.IsReview = False Then
            ' The review time shows dashes when time counting is off or when velrovikExam.IsReview
            ' is False, so it only appears for a timed exam that was reviewed.
            lblReviewTime.Text = "--:--"
        Else
            examTimer.UseTime = _StartMenu.Exam.ReviewTime
            lblReviewTime.Text = examTimer.GetResultTimeString
        End If

        ' This checkbox mirrors the NoUseTimeCount flag directly, so it is checked when time
        ' counting was turned off.
        pcpUseTimeCount.Checked = _StartMenu.Exam.NoUseTimeCount
        pcpUseResult.Checked = _StartMenu.Exam.UseResult
        pcpUseAnswer.Checked = _StartMenu.Exam.UseAnswer

        'Start Result Graph
        Dim barGraph As New clsBarGraph(picRate)
        barGraph.BackgroundColor = Color.FromArgb(255, 222, 171)
        barGraph.GridColor = Color.FromArgb(248, 156, 11)
        barGraph.BarTexture = clsCommon.GetImageFromFile("bg_graph_large.png")

        ' The digit images sit at the index equal to their digit, so numList(7) draws a 7, and the
        ' graph can build the number from them with the percent image at the end.
        Dim numList(9) As Image
        numList(0) = clsCommon.GetImageFromFile("img_num0_large.png")
        numList(1) = clsCommon.GetImageFromFile("img_num1_large.png")
        numList(2) = clsCommon.GetImageFromFile("img_num2_large.png")
        numList(3) = clsCommon.GetImageFromFile("img_num3_large.png")
        numList(4) = clsCommon.GetImageFromFile("img_num4_large.png")
        numList(5) = clsCommon.GetImageFromFile("img_num5_large.png")
        numList(6) = clsCommon.GetImageFromFile("img_num6_large.png")
        numList(7) = clsCommon.GetImageFromFile("img_num7_large.png")
        numList(8) = clsCommon.GetImageFromFile("img_num8_large.png")
        numList(9) = clsCommon.GetImageFromFile("img_num9_large.png")
        Dim percentImage As Image = clsCommon.GetImageFromFile("img_nump_large.png")
        barGraph.SetNumberImageList(numList, percentImage)

        ' CInt rounds the rate to the nearest integer and sends halves to the even number, so 72.5
        ' becomes 72 and 73.5 becomes 74.
        barGraph.WriteGraph(CInt(_StartMenu.Exam.GetAnswerRate))

    End Sub

    ''' <summary>
    ''' Adds one ucResultStandard per entry of clsMos.StandardList and then a header, all docked to
    ''' the top of pnlStandardList. Entry i takes its data from the exam's standard list, so that
    ''' list must have at least as many entries as clsMos.StandardList.
    ''' </summary>
    Private Sub _MakeStandard()

        'Make Standard
        Dim ucStandardList(clsMos.StandardList.Length - 1) As ucResultStandard
        Dim standardList As List(Of clsStandard) = _StartMenu.Exam.GetStandardCountList
        ' Docked controls stack from the last-added one downward, so adding rows in reverse and
        ' the header last yields header, row 0, row 1 and so on from the top. Adding them in
        ' forward order would turn the list upside down.
        For i As Integer = ucStandardList.Length - 1 To 0 Step -1
            ucStandardList(i) = New ucResultStandard
            ucStandardList(i).SetData(standardList(i))
            ucStandardList(i).Dock = DockStyle.Top
            ucStandardList(i).TabIndex = i + 1
            pnlStandardList.Controls.Add(ucStandardList(i))
        Next
        ' The header is added last so that it docks at the very top. timRefresh_Tick finds it by
        ' type name to subtract its height.
        Dim ucStandardHeader As New ucResultStandardHeader
        ucStandardHeader.Dock = DockStyle.Top
        ucStandardHeader.TabIndex = 0
        pnlStandardList.Controls.Add(ucStandardHeader)

    End Sub

    ''' <summary>
    ''' Places the exam header in pnlQuestListHeader, then lays out category headers and question
    ''' rows by absolute position inside pnlQuestList. It also wires up the parent and child
    ''' review-checkbox links so that the headers can summarise their children.
    ''' </summary>
    Private Sub _MakeQuest()

        'Make ResultQuestExamHeader
        Dim catgoryList As New clsExamQuestCategoryList
        catgoryList.SetCategoryList(_StartMenu.Exam.ExamNo)
        ' nextTop is the running y-coordinate. Each category header and question row is placed at
        ' it and then advances it by its own height, so rows stack without gaps.
        Dim nextTop As Integer = 0
        Dim categoryCount As Integer = 0
        Dim categoryHeader As ucResultQuestCategoryHeader
        Dim categoryHeaderList As New List(Of ucResultQuestCategoryHeader)
        Dim questHeaderExam As New ucResultQuestExamHeader
        With questHeaderExam
            .Location = New Point(0, 0)
            .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
            ' A numbered exam puts its exam number into the title; a random exam uses a fixed
            ' title.
            If _StartMenu.Exam.IsRandom = False Then
                .lblText.Text = String.Format("第{0}回模擬試験", _StartMenu.Exam.ExamNo)
            Else
                .lblText.Text = String.Format("ランダム試験", _StartMenu.Exam.ExamNo)
            End If
            .pbpAnswer.Location = New Point(3, 7)
            .Width = pnlQuestListHeader.ClientSize.Width
            pnlQuestListHeader.Controls.Add(questHeaderExam)
            AddHandler .UserAnswerClick, AddressOf ucQuestAnswer_Click
        End With
        categoryHeaderList = New List(Of ucResultQuestCategoryHeader)
        categoryHeader = Nothing
        categoryCount = 0
        ' The category lookup uses each question's own ExamNo, so a random exam that mixes
        ' questions from several exams still finds the right category.
        For qIdx As Integer = 0 To _StartMenu.Exam.QuestList.Count - 1
            Dim examCategoryList As New clsExamQuestCategoryList
            examCategoryList.SetCategoryList(_StartMenu.Exam.QuestList(qIdx).ExamNo)
            ' GetCategory returns a category only for a question that begins one; for other
            ' questions it returns Nothing and no header is inserted.
            Dim questCategory As clsExamQuestCategory = examCategoryList.GetCategory(_StartMenu.Exam.QuestList(qIdx).QuestNo, True)
            ' A new category header replaces the previous one as the current header. The question
            ' rows that follow, up to the next category start, become its children.
            If Not IsNothing(questCategory) Then
                categoryCount += 1
                categoryHeader = New ucResultQuestCategoryHeader
                With categoryHeader
                    .Location = New Point(0, nextTop)
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                    .Width = pnlQuestList.ClientSize.Width
                    .SetData(qIdx, questCategory, categoryCount)
                    nextTop += .Height
                    pnlQuestList.Controls.Add(categoryHeader)
                    categoryHeaderList.Add(categoryHeader)
                    AddHandler .UserAnswerClick, AddressOf ucQuestAnswer_Click
                    ' Every category checkbox is also listed as a child of the exam header, next
                    ' to the question checkboxes.
                    .ParentHeader = questHeaderExam
                    questHeaderExam.ChildReviewList.Add(.pcpReview)
                End With
            End If
            Dim uc As New ucResultQuest
            With uc
                .Location = New Point(0, nextTop)
                .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                ' The last argument is True for every question except the last one, for example
                ' for indexes 0 to 8 of 10 questions.
                .SetData(qIdx, qIdx, _StartMenu.Exam.QuestList(qIdx), qIdx < _StartMenu.Exam.QuestList.Count - 1)
                .Width = pnlQuestList.ClientSize.Width
                nextTop += uc.Height
                pnlQuestList.Controls.Add(uc)
                AddHandler uc.UserAnswerClick, AddressOf ucQuestAnswer_Click
                questHeaderExam.ChildReviewList.Add(uc.pcpReview)
                ' Questions that come before the first category start have no category parent and
                ' are linked only to the exam header.
                If IsNothing(categoryHeader) = False Then
                    .ParentHeader = categoryHeader
                    categoryHeader.ChildReviewList.Add(uc.pcpReview)
                End If
            End With
        Next
        ' Refreshing is done only after all children are registered, so each header computes its
        ' state from its complete list; the exam header comes last.
        For Each catg As ucResultQuestCategoryHeader In categoryHeaderList
            catg.RefreshCheck()
        Next
        questHeaderExam.RefreshCheck()

    End Sub

    ''' <summary>
    ''' While the form is visible, closing it closes the start menu instead and cancels this close,
    ''' which hands shutdown to the start menu. Once the form is hidden, the close goes through.
    ''' </summary>
    Private Sub velrovikResult_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.Visible = True Then
            _StartMenu.Close()
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' Opens the exam in Miss review mode only if some answer is wrong; otherwise it just shows a
    ''' message.
    ''' </summary>
    Private Sub pbpReviewMiss_Click(sender As System.Object, e As System.EventArgs) Handles pbpReviewMiss.Click
        If (_StartMenu.Exam.IsAllRight = False) Then
            velrovikExam.ReviewMode = velrovikExam.ReviewModes.Miss
            _StartMenu.ChangeForm(Me, GetType(velrovikExam))
            ' The exam timer stays paused while the modal notice is open and restarts only when
            ' the notice returns OK.
            velrovikExam.ExamTime.Pause()
            If (dlgMessage.ShowDialog("復習モードでは、試験終了時点の状態が保持された" & Me.getDocumentName & "が開かれます。" & vbCrLf & Me.getDocumentName & "を初期状態に戻すには、《リセット》をクリックします。", MessageBoxButtons.OK, MessageBoxIcon.Information) = DialogResult.OK) Then
                velrovikExam.ExamTime.Restart()
            End If
        Else
            dlgMessage.ShowDialog("すべて正解です。不正解のプロジェクトはありません。", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub pbpReviewCheckOff_Click(sender As System.Object, e As System.EventArgs) Handles pbpReviewCheckOff.Click
        If (_StartMenu.Exam.IsMarkExist = True) Then
            velrovikExam.ReviewMode = velrovikExam.ReviewModes.Mark
            _StartMenu.ChangeForm(Me, GetType(velrovikExam))
            velrovikExam.ExamTime.Pause()
            If (dlgMessage.ShowDialog("復習モードでは、試験終了時点の状態が保持された" & Me.getDocumentName & "が開かれます。" & vbCrLf & Me.getDocumentName & "を初期状態に戻すには、《リセット》をクリックします。", MessageBoxButtons.OK, MessageBoxIcon.Information) = DialogResult.OK) Then
                velrovikExam.ExamTime.Restart()
            End If
        Else
            dlgMessage.ShowDialog("付箋が付いているプロジェクトはありません。", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub pbpReviewCheckOn_Click(sender As System.Object, e As System.EventArgs) Handles pbpReviewCheckOn.Click
        If (_StartMenu.Exam.IsCheckOnExist = True) Then
            velrovikExam.ReviewMode = velrovikExam.ReviewModes.CheckOn
            _StartMenu.ChangeForm(Me, GetType(velrovikExam))
            velrovikExam.ExamTime.Pause()

            If (dlgMessage.ShowDialog("復習モードでは、試験終了時点の状態が保持された" & Me.getDocumentName & "が開かれます。" & vbCrLf & Me.getDocumentName & "を初期状態に戻すには、《リセット》をクリックします。", MessageBoxButtons.OK, MessageBoxIcon.Information) = DialogResult.OK) Then
                velrovikExam.ExamTime.Restart()
            End If
        Else
            dlgMessage.ShowDialog("チェックオンになっているプロジェクトはありません。", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Chooses the document word used in the review notice from the running assembly's name, with a
    ''' generic word for any other assembly name.
    ''' </summary>
    Private Function getDocumentName() As String
        Dim objectName As New String("")
        If (Me.GetType.Assembly.GetName.Name = "EX2016S") Then
            objectName = "ブック"
        ElseIf (Me.GetType.Assembly.GetName.Name = "WD2016S") Then
            objectName = "文書"
        ElseIf (Me.GetType.Assembly.GetName.Name = "PP2016") Then
            objectName = "プレゼンテーション"
        Else
            objectName = "ドキュメント"
        End If
        Return objectName
    End Function

    ''' <summary>
    ''' Asks for a question number, bounded by the number of questions, and starts Number review
    ''' mode at the matching question.
    ''' </summary>
    Private Sub pbpReviewNumber_Click(sender As System.Object, e As System.EventArgs)

        Dim dlgInputQuestNo As New dlgInputQuestNo
        dlgInputQuestNo.ShowDialog(CShort(_StartMenu.Exam.QuestList.Count))
        Application.DoEvents()

        If (dlgInputQuestNo.DialogResult = DialogResult.Yes) Then
            Dim i As Integer = 0
            ' Linear search over QuestNo; if no question matches, i stays 0 and the review starts
            ' at the first question.
            For index As Integer = 0 To _StartMenu.Exam.QuestList.Count - 1
                If (dlgInputQuestNo.QuestNo = _StartMenu.Exam.QuestList(index).QuestNo) Then
                    i = index
                    Exit For
                End If
            Next

            ' StartQuestIndex is set before ChangeForm, so the exam form can read it when it
            ' opens.
            velrovikExam.ReviewMode = velrovikExam.ReviewModes.Number
            _StartMenu.Exam.StartQuestIndex = i
            _StartMenu.ChangeForm(Me, GetType(velrovikExam))
        End If
    End Sub

    ''' <summary>
    ''' A Yes answer in the name dialog prints the result panel; a No answer saves it as a
    ''' single-page PDF. Any other result does nothing apart from disposing the dialog.
    ''' </summary>
    Private Sub pbpPrint_Click(sender As System.Object, e As System.EventArgs) Handles pbpPrint.Click

        Dim printer As New clsPrint

        ' The printer check happens before the name dialog, so without a printer neither printing
        ' nor the PDF export is offered.
        If (clsPrint.IsSetPrinter = False) Then
            dlgMessage.ShowDialog("プリンタがセットアップされていません。", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim dlgInputName As New dlgInputName
        dlgInputName.ShowDialog()
        Application.DoEvents()

        ' The print form has to be shown so that its controls are created and laid out before
        ' capture. It is then moved off-screen by its own width and height and sent to the back,
        ' so it is not seen during capture.
        If (dlgInputName.DialogResult = DialogResult.Yes) Then
            '    'Set PrintNaeme
            velrovikPrintResult.lblName.Text = dlgInputName.tbxName.Text
            velrovikPrintResult.Visible = False
            velrovikPrintResult.Opacity = 0
            velrovikPrintResult.Show()
            velrovikPrintResult.Left = velrovikPrintResult.Width * -1
            velrovikPrintResult.Top = velrovikPrintResult.Height * -1
            velrovikPrintResult.SendToBack()
            velrovikPrintResult.Opacity = 100
            '    'Printing
            printer.PrintControl(velrovikPrintResult.pnlPrint)
            velrovikPrintResult.Close()
        ElseIf (dlgInputName.DialogResult = DialogResult.No) Then
            '   pdfとして保存
            '    'Set PrintNaeme
            velrovikPrintResult.lblName.Text = dlgInputName.tbxName.Text
            velrovikPrintResult.Visible = False
            velrovikPrintResult.Opacity = 0
            velrovikPrintResult.Show()
            velrovikPrintResult.Left = velrovikPrintResult.Width * -1
            velrovikPrintResult.Top = velrovikPrintResult.Height * -1
            velrovikPrintResult.SendToBack()
            velrovikPrintResult.Opacity = 100

            'Save pdf
            Dim w As Integer = velrovikPrintResult.pnlPrint.ClientRectangle.Width
            ' The capture bitmap is as large as the panel's client area and gets its resolution
            ' from the panel's Graphics, which is disposed right after drawing.
            Dim h As Integer = velrovikPrintResult.pnlPrint.ClientRectangle.Height
            Dim g As Graphics = velrovikPrintResult.pnlPrint.CreateGraphics
            Dim bmp As New Bitmap(w, h, g)
            clsPrint.DrawToBitmap(velrovikPrintResult.pnlPrint, bmp, New Rectangle(0, 0, w, h))
            g.Dispose()

            Dim sfd As New SaveFileDialog()

            sfd.Filter = _
            "PDFファイル(*.pdf)|*.pdf|すべてのファイル(*.*)|*.*"
            sfd.Title = "保存先のファイルを選択してください"
            sfd.RestoreDirectory = True
            sfd.OverwritePrompt = True
            sfd.CheckPathExists = True

            If sfd.ShowDialog() = DialogResult.OK Then
                ' The page is sized to the bitmap's pixel dimensions, so one PDF unit maps to one
                ' pixel and the image fills the page exactly at 0,0.
                Dim doc As PdfSharp.Pdf.PdfDocument = New PdfSharp.Pdf.PdfDocument()
                Dim pdfPage As PdfSharp.Pdf.PdfPage = doc.AddPage()
                ' The served PDFsharp build reads images from streams, so the capture goes in as a BMP.
                Dim bmpStream As New IO.MemoryStream()
                bmp.Save(bmpStream, Imaging.ImageFormat.Bmp)
                Dim xImg As PdfSharp.Drawing.XImage = PdfSharp.Drawing.XImage.FromStream(bmpStream)
                pdfPage.Width = xImg.PixelWidth
                pdfPage.Height = xImg.PixelHeight
                Dim xg As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(pdfPage)
                xg.DrawImage(xImg, 0, 0, xImg.PixelWidth, xImg.PixelHeight)

                doc.Save(sfd.FileName)
                doc.Dispose()

            End If

            bmp.Dispose()
            sfd.Dispose()
            velrovikPrintResult.Close()
        End If

        dlgInputName.Dispose()

    End Sub

    ''' <summary>
    ''' Both navigation buttons hand this form and the target type to ChangeForm, which performs the
    ''' switch.
    ''' </summary>
    Private Sub pbpStartMenu_Click(sender As System.Object, e As System.EventArgs) Handles pbpStartMenu.Click
        _StartMenu.ChangeForm(Me, GetType(velrovikStartMenu))
    End Sub

    Private Sub pbpHistory_Click(sender As System.Object, e As System.EventArgs) Handles pbpHistory.Click
        _StartMenu.ChangeForm(Me, GetType(velrovikHistory))
    End Sub

    Private Sub pbpExit_Click(sender As System.Object, e As System.EventArgs) Handles pbpExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each resize only turns on the timer; the actual relayout waits until the size stops
    ''' changing.
    ''' </summary>
    Private Sub velrovikResult_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        timRefresh.Enabled = True
    End Sub

    ''' <summary>
    ''' A debounce: if the size matches the one recorded at the previous tick, resizing has stopped,
    ''' so the rows are resized and the timer turns itself off. Otherwise the new size is recorded
    ''' and the check repeats on the next tick.
    ''' </summary>
    Private Sub timRefresh_Tick(sender As System.Object, e As System.EventArgs) Handles timRefresh.Tick
        If LastWidth = Me.Width And LastHeight = Me.Height Then

            'Resize standard
            Dim i As Integer
            Dim ucHeaderHeight As Integer = 0
            For i = 0 To pnlStandardList.Controls.Count - 1
                If pnlStandardList.Controls(i).GetType.Name = GetType(ucResultStandardHeader).Name Then
                    ucHeaderHeight = pnlStandardList.Controls(i).Height
                    Exit For
                End If
            Next
            For i = 0 To pnlStandardList.Controls.Count - 1
                If pnlStandardList.Controls(i).GetType.Name = GetType(ucResultStandard).Name Then
                    ' The client height minus the header is split evenly among the standards and
                    ' rounded down. For example, 400 minus a 40 header over 6 standards gives 60
                    ' per row.
                    pnlStandardList.Controls(i).Height = CInt(Math.Floor((pnlStandardList.ClientSize.Height - ucHeaderHeight) / clsMos.StandardList.Length))
                End If
            Next
            timRefresh.Enabled = False

        Else
            LastWidth = Me.Width
            LastHeight = Me.Height
        End If

    End Sub

    ''' <summary>
    ''' Shared handler for the answer buttons of the question rows and the headers. The button's
    ''' grandparent control identifies the row, which gives the question index that opens the answer
    ''' dialog.
    ''' </summary>
    Private Sub ucQuestAnswer_Click(sender As System.Object, e As System.EventArgs)
        Dim questIndex As Integer = 0
        Dim ucPictureButtonPanel As ucPictureButtonPanel = CType(sender, ucPictureButtonPanel)
        ' Assumes the button sits two levels below its row control; the row is then matched by
        ' type name.
        Dim parentControl As Control = ucPictureButtonPanel.Parent.Parent
        Select Case parentControl.GetType.Name
            Case GetType(ucResultQuest).Name
                Dim ucResultQuest As ucResultQuest = CType(ucPictureButtonPanel.Parent.Parent, ucResultQuest)
                questIndex = ucResultQuest.QuestIndex
            Case GetType(ucResultQuestCategoryHeader).Name
                Dim ucResultQuestCategoryHeader As ucResultQuestCategoryHeader = CType(ucPictureButtonPanel.Parent.Parent, ucResultQuestCategoryHeader)
                questIndex = ucResultQuestCategoryHeader.StartQuestIndex
            ' For the exam header questIndex stays 0, so the dialog opens at the first question.
            Case GetType(ucResultQuestExamHeader).Name
                'Exam Header End Check
        End Select
        ' The dialog is modal, so the checkmarks are read only after the user closes it.
        Dim hintAnswer As New dlgAnswer(questIndex, False)
        hintAnswer.ShowDialog()
        ' Only rows the dialog reports as having a check state are updated; the other rows keep
        ' their current checkbox value.
        For Each ctl As Control In pnlQuestList.Controls
            If ctl.GetType.Name = GetType(ucResultQuest).Name Then
                Dim ucq As ucResultQuest = CType(ctl, ucResultQuest)
                If hintAnswer.IsQuestCheckExist(ucq.QuestIndex) Then
                    ucq.pcpReview.Checked = hintAnswer.QuestChecked(ucq.QuestIndex)
                End If
            End If
        Next
        hintAnswer.Dispose()
        ' After the question checkboxes change, the headers found in pnlQuestList recompute their
        ' own checked state from their child lists.
        For Each ctl As Control In pnlQuestList.Controls
            If ctl.GetType.Name = GetType(ucResultQuestExamHeader).Name Then
                Dim ucHeader As ucResultQuestExamHeader = CType(ctl, ucResultQuestExamHeader)
                ucHeader.RefreshCheck()
            ElseIf ctl.GetType.Name = GetType(ucResultQuestCategoryHeader).Name Then
                Dim ucHeader As ucResultQuestCategoryHeader = CType(ctl, ucResultQuestCategoryHeader)
                ucHeader.RefreshCheck()
            End If

        Next

    End Sub

End Class
