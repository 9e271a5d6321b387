''' <summary>
''' Shows a mock exam's reading text and question list beside a question index, with a second tab
''' listing the exam's images, inside a window that draws its own frame and buttons. SetData removes
''' the rows from the previous call and rebuilds them. It makes one image line per category that has
''' an image file, then a header, question row and index entry per container, and links headers and
''' image lines to each other by ImageFileName. Click handlers switch tabs through
''' pcpInstruction_MouseUp or pcpImage_MouseUp, then scroll a panel to the linked control. Layout is
''' manual: the Resize handlers stack visible children by hand and are also called directly after
''' content changes. WndProc makes a 5-pixel band inside the client edge act as resize borders, and
''' a timer turns wheel sync on only for the visible panel under the cursor.
''' </summary>
Public Class velrovikExamInstruction
    ''' <summary>
    ''' Headers created by the latest SetData, in creation order; cleared at the start of each call
    ''' and used afterwards to pair headers with image lines.
    ''' </summary>
    Private _QuestHeaderList As New List(Of ucExamQuestHeader)
    ''' <summary>
    ''' Keyed by category ImageFileName, so Dictionary.Add throws if two categories in one SetData
    ''' share a file name.
    ''' </summary>
    Private _ImageLineList As New Dictionary(Of String, ucExamImageLine)

    Private _FormDragPoint As Point

    Public Sub New()

        ' この呼び出しは、VB.NET Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' この呼び出しの後で、初期化のコードを追加してください。
        DoubleBuffered = True

        ' Reading Handle in the constructor forces the window handle to exist before the close
        ' button is disabled.
        clsCommon.DisableCloseButton(Handle)

        pcpInstruction.SetImageFiles("tab_to_exam_instruction.png", "tab_to_exam_instruction_on.png", "tab_to_exam_instruction_focus.png", "tab_to_exam_instruction_on.png")
        pcpImage.SetImageFiles("tab_to_exam_image.png", "tab_to_exam_image_on.png", "tab_to_exam_image_focus.png", "tab_to_exam_image_on.png")

        pbpMin.SetImageFiles("btn_window.min.png", "btn_window.min.png", False)
        pbpMax.SetImageFiles("btn_window_max.png", "btn_window_max_on.png", False)
        pbpClose.SetImageFiles("btn_window_close.png", "btn_window_close.png", False)

        ' Starts one pixel tall; the form's Resize handler grows it to at most its
        ' DisplayRectangle height.
        pnlIndex.Height = 1
        pnlExamImage.Visible = False

        ' All three panels start with wheel sync off; timMousePoint_Tick switches it on for the
        ' one under the cursor.
        pnlExamInstruction.SyncMouseWheel(False)
        pnlIndex.SyncMouseWheel(False)
        pnlExamImage.SyncMouseWheel(False)
    End Sub

    ''' <summary>
    ''' May be called repeatedly. Rows whose container QuestIndex is below startQuestionIndex are
    ''' shown disabled and get no click handler; with startQuestionIndex 3, QuestIndex 0 to 2 are
    ''' disabled and 3 onward respond.
    ''' </summary>
    Public Sub SetData(exam As clsExam, questCategoryList As clsExamQuestCategoryList,
                       questContainerList As List(Of clsExamQuestContainer), viewHeader As Boolean,
                       Optional startQuestionIndex As Integer = 0)

        lblTitle.Text = String.Format("第{0}回模擬試験", exam.ExamNo)
        If viewHeader Then
            ' AutoSize lets the label's height follow the text, wrapped at the MaximumSize width
            ' that pnlExamInstruction_Resize sets.
            lblRead.AutoSize = True
            lblReadHead.Text = exam.ReadHead
            lblReadHead.Visible = True
            lblRead.Text = exam.Read
            lblRead.Visible = True
        Else
            lblReadHead.Visible = False
            lblRead.Visible = False
        End If

        ' Walks backwards so RemoveAt does not shift controls not yet visited; only headers and
        ' question rows go, so lblReadHead and lblRead stay.
        For index As Integer = pnlExamInstruction.Controls.Count - 1 To 0 Step -1
            Dim ctl As Control = pnlExamInstruction.Controls(index)
            If ctl.GetType.Name = GetType(ucExamQuestHeader).Name Or ctl.GetType.Name = GetType(ucExamQuest).Name Then
                pnlExamInstruction.Controls.RemoveAt(index)
            End If
        Next

        _QuestHeaderList.Clear()
        ' The dictionary is the only record of the old image lines, so they are removed from the
        ' panel before it is cleared.
        For Each oldImageLine As ucExamImageLine In _ImageLineList.Values
            pnlExamImage.Controls.Remove(oldImageLine)
        Next
        _ImageLineList.Clear()
        ' Index entries and image link buttons are removed the same backward way; other children
        ' of these panels stay.
        For index As Integer = pnlIndex.Controls.Count - 1 To 0 Step -1
            If TypeOf pnlIndex.Controls(index) Is ucExamQuestIndex Then
                pnlIndex.Controls.RemoveAt(index)
            End If
        Next
        For index As Integer = pnlExamImageLinkList.Controls.Count - 1 To 0 Step -1
            If TypeOf pnlExamImageLinkList.Controls(index) Is ucExamImageLink Then
                pnlExamImageLinkList.Controls.RemoveAt(index)
            End If
        Next

        ' Categories with a Nothing or empty ImageFileName get no image line, so their headers
        ' keep pnlExamImageLinkList as LinkControl below.
        For Each questCategory As clsExamQuestCategory In questCategoryList.CategoryList.Values
            If Not IsNothing(questCategory.ImageFileName) AndAlso questCategory.ImageFileName <> "" Then
                Dim ImageLine As New ucExamImageLine
                ImageLine.SetData(exam.ExamNo, questCategory)
                _ImageLineList.Add(questCategory.ImageFileName, ImageLine)
                pnlExamImage.Controls.Add(ImageLine)
            End If
        Next

        Dim QuestList As New List(Of ucExamQuest)
        Dim IndexList As New List(Of ucExamQuestIndex)
        ' The loop counter is 1-based: it is the number passed to GetCategory and to both SetData
        ' calls, while the container is read at index - 1.
        For index As Integer = 1 To questContainerList.Count
            Dim container As clsExamQuestContainer = questContainerList(index - 1)
            Dim questCategory As clsExamQuestCategory = questCategoryList.GetCategory(index, True)

            ' In separate mode the lookup ignores the loop counter and uses the first container's
            ' QuestIndex + 1; a QuestIndex of 4 asks for position 5 on every pass.
            If My.Forms.velrovikExam.IsSeparate Then
                questCategory = questCategoryList.GetCategory(questContainerList(0).QuestIndex + 1, False)
            End If

            ' A header goes in front of the question only when the lookup returns a category.
            If Not IsNothing(questCategory) Then
                Dim header As New ucExamQuestHeader
                header.TabStop = False
                header.SetData(questCategory, True, exam.UseResult, exam.UseAnswer)
                pnlExamInstruction.Controls.Add(header)
                _QuestHeaderList.Add(header)
            End If

            ' ucIndex is handed to the question's SetData and ucQuest to the index's SetData,
            ' pairing each row with its index entry for the click handlers.
            Dim ucQuest As New ucExamQuest
            Dim ucIndex As New ucExamQuestIndex
            ' Rows are added with AutoSize off and switched to AutoSize in one pass after the
            ' loop.
            ucQuest.AutoSize = False
            ucQuest.TabStop = False
            ucQuest.SetData(index, container.QuestIndex, container.ExamQuest, exam.UseResult, exam.UseAnswer, ucIndex)
            ' Compares the container's QuestIndex, not the loop counter, against
            ' startQuestionIndex.
            If questContainerList(index - 1).QuestIndex < startQuestionIndex Then
                ucQuest.LineEnabled = False
            Else
                AddHandler ucQuest.CheckClick, AddressOf ucExamQuestCheck_Click
            End If
            pnlExamInstruction.Controls.Add(ucQuest)
            QuestList.Add(ucQuest)

            ucIndex.AutoSize = False
            ucIndex.TabStop = False
            ' The last flag is True for every entry but the last; with 3 containers it is True,
            ' True, False.
            ucIndex.SetData(index, container.QuestIndex, container.ExamQuest, ucQuest, index < questContainerList.Count)
            If questContainerList(index - 1).QuestIndex < startQuestionIndex Then
                ucIndex.LineEnabled = False
            Else
                AddHandler ucIndex.TitleClick, AddressOf ucExamQuestIndex_lblTitle_Click
            End If
            pnlIndex.Controls.Add(ucIndex)
            IndexList.Add(ucIndex)
        Next

        For Each itm In QuestList
            itm.AutoSize = True
        Next

        For Each itm In IndexList
            itm.AutoSize = True
        Next

        ' Lays out the newly added rows at the panel's width before the links are wired.
        pnlExamInstruction_Resize(Nothing, Nothing)

        ' Each header targets pnlExamImageLinkList by default and is retargeted to the first image
        ' line with the same ImageFileName.
        For Each ucHead As ucExamQuestHeader In _QuestHeaderList
            ucHead.LinkControl = pnlExamImageLinkList
            AddHandler ucHead.ImageLinkClick, AddressOf ucExamQuestHeaderImageLink_Click
            For Each ucImageLine As ucExamImageLine In _ImageLineList.Values
                If ucHead.ImageFileName = ucImageLine.ImageFileName Then
                    ucHead.LinkControl = ucImageLine
                    Exit For
                End If
            Next
        Next
        ' Each image line targets lblReadHead by default and is retargeted to the first header
        ' with the same ImageFileName.
        For Each ucImageLine As ucExamImageLine In _ImageLineList.Values
            ucImageLine.LinkControl = lblReadHead
            AddHandler ucImageLine.QuestLinkClick, AddressOf ucExamImageLineQuestLink_Click

            For Each ucHead As ucExamQuestHeader In _QuestHeaderList
                If ucImageLine.ImageFileName = ucHead.ImageFileName Then
                    ucImageLine.LinkControl = ucHead
                    Exit For
                End If
            Next

            ' One link button per image line, in dictionary order; pnlExamImageLinkList_Resize
            ' lines them up when the images tab opens.
            Dim ucImageLink As New ucExamImageLink
            ucImageLink.SetData(ucImageLine)
            AddHandler ucImageLink.Click, AddressOf ucExamImageLink_Click
            pnlExamImageLinkList.Controls.Add(ucImageLink)
        Next
    End Sub

    ''' <summary>
    ''' Scrolls each panel to the first enabled row, the one with the smallest Top.
    ''' </summary>
    Public Sub ScrollEnabledLine()

        pnlExamInstruction_Resize(Nothing, Nothing)

        ' Scrolling to the top first makes each child's Top its offset from the content start,
        ' which is what AutoScrollPosition takes.
        pnlExamInstruction.AutoScrollPosition = New Point(pnlExamInstruction.HorizontalScroll.Value, pnlExamInstruction.VerticalScroll.Minimum)
        ' Starts one past Maximum, e.g. 801 for a Maximum of 800; if no enabled row is found it
        ' stays there and the panel stays at the top.
        Dim vsTop As Integer = pnlExamInstruction.VerticalScroll.Maximum + 1
        For Each ctl As Control In pnlExamInstruction.Controls
            If ctl.GetType.Name = GetType(ucExamQuest).Name Then
                Dim line As ucExamQuest = ctl
                If line.LineEnabled And vsTop > line.Top Then
                    vsTop = line.Top
                End If
            End If
        Next
        If vsTop <= pnlExamInstruction.VerticalScroll.Maximum Then
            pnlExamInstruction.AutoScrollPosition = New Point(pnlExamInstruction.HorizontalScroll.Value, vsTop)
        End If

        pnlIndex.AutoScrollPosition = New Point(pnlIndex.HorizontalScroll.Value, pnlIndex.VerticalScroll.Minimum)
        vsTop = pnlIndex.VerticalScroll.Maximum + 1
        For Each ctl As Control In pnlIndex.Controls
            If ctl.GetType.Name = GetType(ucExamQuestIndex).Name Then
                Dim line As ucExamQuestIndex = ctl
                If line.LineEnabled And vsTop > line.Top Then
                    vsTop = line.Top
                End If
            End If
        Next
        If vsTop <= pnlIndex.VerticalScroll.Maximum Then
            pnlIndex.AutoScrollPosition = New Point(pnlIndex.HorizontalScroll.Value, vsTop)
        End If
    End Sub

    ''' <summary>
    ''' Rows come back in Controls order, which is the order SetData added them; headers and labels
    ''' are skipped.
    ''' </summary>
    Public Function GetExamQuestionList() As List(Of ucExamQuest)
        Dim list As New List(Of ucExamQuest)
        For Each ctl As Control In pnlExamInstruction.Controls
            If ctl.GetType.Name = GetType(ucExamQuest).Name Then
                Dim ucQuest As ucExamQuest = ctl
                list.Add(ucQuest)
            End If
        Next
        Return list
    End Function

    Protected Overrides Sub OnContextMenuChanged(e As EventArgs)
        MyBase.OnContextMenuChanged(e)
    End Sub

    ''' <summary>
    ''' Answers WM_NCHITTEST with resize codes so the edges of the client area drag-resize the
    ''' window.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_NCHITTEST As Integer = 132
        Const m_GripSize As Integer = 5

        If m.Msg = WM_NCHITTEST Then
            ' LParam holds screen x in the low word and y in the high word; 13107300 splits into x
            ' 100 and y 200.
            Dim cursorPoint As Point = PointToClient(New Point(m.LParam.ToInt32 Mod 65536, m.LParam.ToInt32 \ 65536))
            'クライアント領域内かどうかをチェックする
            If cursorPoint.X <= ClientRectangle.Right AndAlso cursorPoint.X >= ClientRectangle.Left AndAlso
                cursorPoint.Y >= ClientRectangle.Top AndAlso cursorPoint.Y <= ClientRectangle.Bottom Then
                'クライアント領域の際の部分にカーソルがあるか調べ、
                'あればあるほうを返す
                If cursorPoint.X < (ClientRectangle.Left + m_GripSize) Then
                    ' Inside the left band, the top and bottom 5 pixels count as corners before
                    ' the plain left edge.
                    If cursorPoint.Y < (ClientRectangle.Top + m_GripSize) Then
                        m.Result = New IntPtr(13) '// HTTOPLEFT
                        Return
                    ElseIf cursorPoint.Y > (ClientRectangle.Bottom - m_GripSize) Then
                        m.Result = New IntPtr(16) '// HTBOTTOMLEFT
                        Return
                    Else
                        m.Result = New IntPtr(10) '// HTLEFT
                        Return
                    End If
                ElseIf cursorPoint.X > (ClientRectangle.Right - m_GripSize) Then
                    ' The right band is split into corners and edge the same way.
                    If cursorPoint.Y < (ClientRectangle.Top + m_GripSize) Then
                        m.Result = New IntPtr(14) '// HTTOPRIGHT
                        Return
                    ElseIf cursorPoint.Y > (ClientRectangle.Bottom - m_GripSize) Then
                        m.Result = New IntPtr(17) '// HTBOTTOMRIGHT
                        Return
                    Else
                        m.Result = New IntPtr(11) '// HTRIGHT
                        Return
                    End If
                Else
                    ' In the middle column only the top and bottom bands answer; the interior
                    ' falls through to the base handler.
                    If cursorPoint.Y < (ClientRectangle.Top + m_GripSize) Then
                        m.Result = New IntPtr(12) '// HTTOP
                        Return
                    ElseIf cursorPoint.Y > (ClientRectangle.Bottom - m_GripSize) Then
                        m.Result = New IntPtr(15) '// HTBOTTOM
                        Return
                    End If
                End If
            End If
        End If
        ' Every message not answered above, including hits in the interior, goes to the default
        ' handling.
        MyBase.WndProc(m)
    End Sub

    Private Sub velrovikExamInstruction_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Lays out the index entries once before the form first appears.
        pnlIndex_Resize(Nothing, Nothing)
    End Sub

    Private Sub velrovikExamInstruction_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Selects the instructions tab. The image panel is then made visible below the form's
        ' bottom edge, hidden again and put back at its old Top, so it is never seen inside the
        ' form.
        pcpInstruction_MouseUp(Nothing, Nothing)
        Dim vtop As Integer = pnlExamImage.Top
        pnlExamImage.Top = Me.Height + 1
        pnlExamImage.Visible = True
        pnlExamImage.Visible = False
        pnlExamImage.Top = vtop
    End Sub

    Private Sub velrovikExamInstruction_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close is cancelled; closes for other reasons go ahead.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Also called directly with Nothing arguments, which it ignores. Disabling the chosen tab
    ''' stops it from being selected again, and the layout reruns because the panel becomes visible.
    ''' </summary>
    Private Sub pcpInstruction_MouseUp(sender As Object, e As MouseEventArgs) Handles pcpInstruction.MouseUp
        pcpInstruction.Enabled = False
        pcpInstruction.Checked = True
        pnlExamInstruction.Visible = True
        pnlExamInstruction_Resize(Nothing, Nothing)
        pcpImage.Enabled = True
        pcpImage.Checked = False
        pnlExamImage.Visible = False
    End Sub

    Private Sub pcpImage_MouseUp(sender As Object, e As MouseEventArgs) Handles pcpImage.MouseUp
        pcpImage.Enabled = False
        pcpImage.Checked = True
        pnlExamImage.Visible = True
        ' Both the image lines and the link strip are laid out, since neither is arranged while
        ' hidden.
        pnlExamImage_Resize(Nothing, Nothing)
        pnlExamImageLinkList_Resize(Nothing, Nothing)
        pcpInstruction.Enabled = True
        pcpInstruction.Checked = False
        pnlExamInstruction.Visible = False
    End Sub

    Private Sub velrovikExamInstruction_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Enforces a 600 by 64 minimum; setting Width or Height raises Resize again.
        If Width < 600 Then
            Width = 600
        End If
        If Height < 64 Then
            Height = 64
        End If

        ' Height 500 with lblTitle.Bottom 40 gives 448, reduced to the content height when that is
        ' smaller, e.g. 300.
        Dim indexHeight As Integer = Height - lblTitle.Bottom - 12
        If pnlIndex.DisplayRectangle.Height < indexHeight Then
            indexHeight = pnlIndex.DisplayRectangle.Height
        End If
        pnlIndex.Height = indexHeight
        ' The border label sits one pixel outside the index panel on every side.
        lblIndexLine.Size = New Size(pnlIndex.Width + 2, pnlIndex.Height + 2)
        lblIndexLine.Location = New Point(pnlIndex.Left - 1, pnlIndex.Top - 1)

        pnlExamInstruction.Left = lblSeparator.Right
        pnlExamInstruction.Width = lblTabLine.Width
        pnlExamInstruction.Height = Height - lblTabLine.Bottom - 4

        pnlExamImage.Left = lblSeparator.Right
        pnlExamImage.Width = lblTabLine.Width
        pnlExamImage.Height = Height - lblTabLine.Bottom - 4
    End Sub

    Private Sub velrovikExamInstruction_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ' Reruns the layout and repaints the frame once the user finishes resizing.
        velrovikExamInstruction_Resize(sender, e)
        velrovikExamInstruction_Paint(Nothing, Nothing)
    End Sub

    Private Sub pnlIndex_Resize(sender As Object, e As EventArgs) Handles pnlIndex.Resize
        ' The first child starts at minus the scroll value, e.g. -120 when scrolled 120 pixels, so
        ' the stack stays put while scrolled; hidden children get a Top but take no space.
        Dim top As Integer = pnlIndex.VerticalScroll.Value * -1
        For Each ctl As Control In pnlIndex.Controls
            ctl.Width = pnlIndex.ClientSize.Width
            ctl.Top = top
            If ctl.Visible Then
                top += ctl.Height
            End If
        Next

        pnlIndex.AutoScroll = True
    End Sub

    Private Sub pnlExamInstruction_Resize(sender As Object, e As EventArgs) Handles pnlExamInstruction.Resize
        ' A MaximumSize of width only, height 0, makes the AutoSize labels wrap at the panel width
        ' and grow downward.
        lblReadHead.MaximumSize = New Size(pnlExamInstruction.ClientSize.Width, 0)
        lblReadHead.Width = pnlExamInstruction.ClientSize.Width
        lblRead.MaximumSize = New Size(pnlExamInstruction.ClientSize.Width, 0)
        lblRead.Width = pnlExamInstruction.ClientSize.Width

        Dim top As Integer = pnlExamInstruction.VerticalScroll.Value * -1
        For Each ctl As Control In pnlExamInstruction.Controls
            ctl.Width = pnlExamInstruction.ClientSize.Width
            ctl.Left = 0
            ctl.Top = top
            If ctl.Visible Then
                top += ctl.Height
            End If
        Next

        ' The window buttons move down when maximized; this is set here rather than in the form's
        ' Resize.
        Select Case WindowState
            Case FormWindowState.Maximized
                pnlWindowButtons.Top = 8
            Case Else
                pnlWindowButtons.Top = 1
        End Select
        pnlExamInstruction.AutoScroll = True
    End Sub

    Private Sub pnlExamImage_Resize(sender As Object, e As EventArgs) Handles pnlExamImage.Resize
        Dim top As Integer = 0
        ' Every visible image line gets the same width: the client width, or the widest
        ' MinimumSize width if that is larger.
        Dim width As Integer = pnlExamImage.ClientSize.Width
        For Each ctl As Control In pnlExamImage.Controls
            If ctl.Visible Then
                If width < ctl.MinimumSize.Width Then
                    width = ctl.MinimumSize.Width
                End If
            End If
        Next

        For Each ctl As Control In pnlExamImage.Controls
            If ctl.Visible Then
                ctl.Left = 0
                ctl.Top = top
                ctl.Width = width
                ' Lines are stacked from 0 with a 1-pixel gap.
                top = ctl.Bottom + 1
            End If
        Next
    End Sub

    Private Sub pnlExamImageLinkList_Resize(sender As Object, e As EventArgs) Handles pnlExamImageLinkList.Resize
        ' Buttons keep their own widths and are placed left to right with 1-pixel gaps.
        Dim left As Integer = 0
        For Each ctl As Control In pnlExamImageLinkList.Controls
            If ctl.Visible Then
                ctl.Left = left
                ctl.Top = 0
                left = ctl.Right + 1
            End If
        Next
    End Sub

    Private Sub pbpMax_Click(sender As Object, e As EventArgs) Handles pbpMax.Click
        ' The button image is swapped to match the state just entered.
        If WindowState = FormWindowState.Maximized Then
            WindowState = FormWindowState.Normal
            pbpMax.SetImageFiles("btn_window_max.png", "btn_window_max_on.png", False)
        Else
            WindowState = FormWindowState.Maximized
            pbpMax.SetImageFiles("btn_window_normal.png", "btn_window_normal_on.png", False)
        End If
    End Sub

    Private Sub ucExamQuestIndex_lblTitle_Click(sender As Object, e As EventArgs)
        ' Scrolls to the top first so LinkControl.Top is measured from the content start, then
        ' scrolls to it.
        If sender.GetType.Name = GetType(ucExamQuestIndex).Name Then
            Dim ctl As ucExamQuestIndex = DirectCast(sender, ucExamQuestIndex)
            If Not IsNothing(ctl.LinkControl) Then
                pcpInstruction_MouseUp(Nothing, Nothing)
                pnlExamInstruction.AutoScrollPosition = New Point(pnlExamInstruction.HorizontalScroll.Value, pnlExamInstruction.VerticalScroll.Minimum)
                pnlExamInstruction.AutoScrollPosition = New Point(pnlExamInstruction.HorizontalScroll.Value, ctl.LinkControl.Top)
            End If
        End If
    End Sub

    Private Sub ucExamQuestCheck_Click(sender As Object, e As EventArgs)
        If sender.GetType.Name = GetType(ucExamQuest).Name Then
            Dim ctl As ucExamQuest = DirectCast(sender, ucExamQuest)
            ' Scrolls the index panel to this row's paired entry without switching tabs.
            If Not IsNothing(ctl.ExamQuestIndex) Then
                pnlIndex.AutoScrollPosition = New Point(pnlIndex.HorizontalScroll.Value, pnlIndex.VerticalScroll.Minimum)
                pnlIndex.AutoScrollPosition = New Point(pnlIndex.HorizontalScroll.Value, ctl.ExamQuestIndex.Top)
            End If
        End If
    End Sub

    Private Sub ucExamImageLink_Click(sender As Object, e As EventArgs)
        If sender.GetType.Name = GetType(ucExamImageLink).Name Then
            Dim ctl As ucExamImageLink = DirectCast(sender, ucExamImageLink)
            If Not IsNothing(ctl.LinkControl) Then
                ' The images tab is selected first so the panel is visible and laid out before it
                ' scrolls.
                pcpImage_MouseUp(Nothing, Nothing)
                pnlExamImage.AutoScrollPosition = New Point(pnlExamImage.HorizontalScroll.Value, pnlExamImage.VerticalScroll.Minimum)
                pnlExamImage.AutoScrollPosition = New Point(pnlExamImage.HorizontalScroll.Value, ctl.LinkControl.Top)
            End If
        End If
    End Sub

    Private Sub ucExamQuestHeaderImageLink_Click(sender As Object, e As EventArgs)
        If sender.GetType.Name = GetType(ucExamQuestHeader).Name Then
            Dim ctl As ucExamQuestHeader = DirectCast(sender, ucExamQuestHeader)
            If Not IsNothing(ctl.LinkControl) Then
                ' Same steps as ucExamImageLink_Click, for the image link inside a header.
                pcpImage_MouseUp(Nothing, Nothing)
                pnlExamImage.AutoScrollPosition = New Point(pnlExamImage.HorizontalScroll.Value, pnlExamImage.VerticalScroll.Minimum)
                pnlExamImage.AutoScrollPosition = New Point(pnlExamImage.HorizontalScroll.Value, ctl.LinkControl.Top)
            End If
        End If
    End Sub

    Private Sub ucExamImageLineQuestLink_Click(sender As Object, e As EventArgs)
        If sender.GetType.Name = GetType(ucExamImageLine).Name Then
            Dim ctl As ucExamImageLine = DirectCast(sender, ucExamImageLine)
            If Not IsNothing(ctl.LinkControl) Then
                ' Switches back to the instructions tab and scrolls to the header linked to this
                ' image, or to lblReadHead when none matched.
                pcpInstruction_MouseUp(Nothing, Nothing)
                pnlExamInstruction.AutoScrollPosition = New Point(pnlExamInstruction.HorizontalScroll.Value, pnlExamInstruction.VerticalScroll.Minimum)
                pnlExamInstruction.AutoScrollPosition = New Point(pnlExamInstruction.HorizontalScroll.Value, ctl.LinkControl.Top)
            End If
        End If
    End Sub

    Private Sub FormMove_MouseMove(sender As Object, e As MouseEventArgs) Handles lblTabArea.MouseMove, lblTitle.MouseMove
        ' Moves the window only in Normal state with the left button held, by the cursor's offset
        ' from _FormDragPoint.
        If WindowState = FormWindowState.Normal AndAlso e.Button = Windows.Forms.MouseButtons.Left Then '移動ボタンが押されている
            Left += (e.X - _FormDragPoint.X)
            Top += (e.Y - _FormDragPoint.Y)
        End If
    End Sub

    Private Sub Form_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lblTitle.MouseDoubleClick, lblTabArea.MouseDoubleClick
        ' Double-clicking the title or tab area toggles maximize, like the window button.
        pbpMax_Click(Nothing, Nothing)
    End Sub

    Private Sub timMousePoint_Tick(sender As Object, e As EventArgs) Handles timMousePoint.Tick
        ' The cursor is compared with each panel's rectangle built from its Location and Size; a
        ' hidden panel is always switched off.
        Dim frmPoint As Point = PointToClient(Cursor.Position)
        For Each pnl As AppPanel In {pnlIndex, pnlExamInstruction, pnlExamImage}
            Dim pnlRectangle As New Rectangle(pnl.Location, pnl.Size)
            If pnlRectangle.Contains(frmPoint) AndAlso pnl.Visible Then
                pnl.Focus()
                pnl.SyncMouseWheel(True)
            Else
                pnl.SyncMouseWheel(False)
            End If
        Next
    End Sub

    Private Sub velrovikExamInstruction_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Draws through CreateGraphics, so it works when called with Nothing arguments from Move
        ' and ResizeEnd.
        Dim g As Graphics = CreateGraphics()

        Using whiteBrush As New SolidBrush(Color.White), backBrush As New SolidBrush(BackColor), linePen As New System.Drawing.Pen(clsMos.InstructionFormLineColor)
            ' White fills the area left of the separator and BackColor the area right of it,
            ' inside a one-pixel outline in the line color.
            g.FillRectangle(whiteBrush, 1, 1, lblSeparator.Left, Height - 2)
            g.FillRectangle(backBrush, lblSeparator.Right + 1, 1, Width - lblSeparator.Right - 2, Height - 2)
            g.DrawRectangle(linePen, 0, 0, Width - 1, Height - 1)
        End Using

        g.Dispose()
    End Sub

    Private Sub velrovikExamInstruction_Move(sender As Object, e As EventArgs) Handles Me.Move
        ' Repaints the frame every time the window moves.
        velrovikExamInstruction_Paint(Nothing, Nothing)
    End Sub


End Class
