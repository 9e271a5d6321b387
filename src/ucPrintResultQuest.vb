''' <summary>
''' Lays out one row of a printed result list, either as a question row or as a project category
''' header. SetData fills in the task number, the title, a ○/× mark and an optional standard image,
''' and stripes the background by viewIndex. SetCategoryData turns the same control into a header:
''' it hides and removes the number label and shows a stretched background image. IsCategory reports
''' which of the two setups ran last.
''' </summary>
Public Class ucPrintResultQuest

    Private _isCategory As Boolean = False

    Public ReadOnly Property IsCategory As Boolean
        Get
            Return _isCategory
        End Get
    End Property

    Public Sub SetData(ByVal viewIndex As Integer, ByRef examQuest As clsExamQuest)

        Me.lblQuestNumber.Text = String.Format("タスク（{0}）", StrConv(examQuest.Task, VbStrConv.Wide))
        Me.lblQuestName.Text = String.Format("{0}", examQuest.Title)
        ' The row only ever grows: a title label taller than the control, such as wrapped text,
        ' raises the control and its side labels to match.
        If Me.Height < lblQuestName.Height Then
            Me.Height = lblQuestName.Height
            Me.lblQuestNumber.Height = lblQuestName.Height
            Me.lblResult1.Height = lblQuestName.Height
            Me.picStandardNo.Height = lblQuestName.Height
        End If
        Dim col As Color
        ' An even viewIndex gives white and an odd one gives light blue, so neighbouring rows
        ' alternate.
        If viewIndex Mod 2 = 0 Then
            col = Color.White
        Else
            col = Color.FromArgb(218, 227, 244)
        End If
        Me.BackColor = col
        Me.lblQuestName.BackColor = col
        Me.lblResult1.BackColor = col

        ' A review result takes precedence over Result. Reviewed and timed-out questions show
        ' their mark in gray, and only an ordinary answer is marked in red; any result other than
        ' Right shows ×.
        If examQuest.ReviewResult = clsResult.ResultTypes.Right Then
            Me.lblResult1.Text = "○"
            Me.lblResult1.ForeColor = Color.DarkGray

        ElseIf examQuest.ReviewResult = clsResult.ResultTypes.Miss Then
            Me.lblResult1.Text = "×"
            Me.lblResult1.ForeColor = Color.DarkGray

        ElseIf examQuest.IsTimeOut Then
            If examQuest.Result = clsResult.ResultTypes.Right Then
                Me.lblResult1.Text = "○"
            Else
                Me.lblResult1.Text = "×"
            End If
            Me.lblResult1.ForeColor = Color.DarkGray

        Else
            If examQuest.Result = clsResult.ResultTypes.Right Then
                Me.lblResult1.Text = "○"
            Else
                Me.lblResult1.Text = "×"
            End If
            Me.lblResult1.ForeColor = Color.Red

        End If
        Me.lblResult1.Visible = True


        ' Standard is 1-based, so the image appears only for 1 ≤ Standard ≤ StandardList.Length;
        ' for example, Standard 3 needs a length of at least 3.
        If clsMos.StandardList.Length > examQuest.Standard - 1 And examQuest.Standard >= 1 Then
            Me.picStandardNo.Image = GetImageFromFile(String.Format("img_standard{0}.png", examQuest.Standard))
            Me.picStandardNo.Visible = True
        Else
            Me.picStandardNo.Visible = False
        End If

        _isCategory = False

    End Sub

    Public Sub SetCategoryData(ByVal viewIndex As Integer, ByRef projectCnt As Short, ByRef clsQuestCategoryText As String)

        Me.lblQuestName.Text = String.Format("プロジェクト{0} {1}", StrConv(projectCnt, VbStrConv.Wide), clsQuestCategoryText)
        Me.lblQuestName.Font = New Font("MS UI Gothic", 9.0!, FontStyle.Bold)
        Me.lblQuestName.ForeColor = Color.White
        Me.lblQuestName.MaximumSize = New Size(lblQuestName.MaximumSize.Width + 50, 0)

        Me.lblQuestNumber.Visible = False
        Me.lblResult1.Visible = False
        ' With the number label taken out of the layout, the name is moved to x = 10 so that the
        ' header text starts near the left edge.
        Me.Controls.Remove(Me.lblQuestNumber)
        Me.lblQuestName.Location = New Point(10, lblQuestName.Location.Y)

        Dim col As Color = ColorTranslator.FromHtml("0x5F89CF")
        Me.BackColor = col
        Me.lblQuestName.Parent = Me
        ' A transparent label lets the header background image show behind the project text.
        Me.lblQuestName.BackColor = Color.Transparent
        Me.BackgroundImageLayout = ImageLayout.Stretch
        Me.BackgroundImage = GetImageFromFile("bg_print_header.png")
        _isCategory = True
    End Sub


End Class
