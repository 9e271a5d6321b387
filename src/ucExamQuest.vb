' Shows one exam question as a row made of a checkbox, the question number, a title, the question
' text split into lines, and optional result and answer buttons, with a background colour that
' alternates by row position. SetData fills the row from a clsExamQuest and builds one docked
' panel per text line. Only then does it start listening to the checkbox, whose changes are
' written back into that object and mirrored to an optional ucExamQuestIndex before CheckClick is
' raised. The Resize handler wraps the text lines to the width the fixed columns leave free and
' fits the row's height to them. LineEnabled greys out or restores the whole row.
Option Explicit On
Public Class ucExamQuest

    ''' <summary>
    ''' CheckClick passes this control as sender, while UserResultClick and UserAnswerClick pass on
    ''' the clicked button's own sender and EventArgs.
    ''' </summary>
    Public Event CheckClick As System.EventHandler
    Public Event UserResultClick As System.EventHandler
    Public Event UserAnswerClick As System.EventHandler

    Private _QuestIndex As Integer
    ''' <summary>
    ''' Optional companion control passed to SetData; its Checked is kept equal to the question's
    ''' Check whenever the checkbox changes.
    ''' </summary>
    Private _ExamQuestIndex As ucExamQuestIndex
    Private _LineEnabled As Boolean = True
    ''' <summary>
    ''' Reference kept by SetData; pcpCheck_CheckedChanged writes the checkbox state back into its
    ''' Check.
    ''' </summary>
    Private _ExamQuest As clsExamQuest

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.pnlCheck.Dock = DockStyle.Left
        Me.pnlQuestNo.Dock = DockStyle.Left
        Me.lblTitle.Dock = DockStyle.Left
        ' The three Left-docked columns take their widths first and the question panel fills
        ' whatever remains, which is the width Resize divides up again for the text.
        Me.pnlQuest.Dock = DockStyle.Fill
        Me.lblBottomLine.BackColor = Color.FromArgb(&HFF90B2F2)

        ' The same image pairs are reapplied by LineEnabled when it is set back to True.
        Me.pcpCheck.SetImageFiles("bg_small_checkbox.png", "bg_small_checkbox_on.png")
        Me.pbpResult.SetImageFiles("btn_quest_result.png", "btn_quest_result_on.png", False)
        Me.pbpAnswer.SetImageFiles("btn_quest_answer.png", "btn_quest_answer_on.png", False)

    End Sub

    Public Sub SetData(ByVal viewIndex As Integer, ByVal questIndex As Integer, ByRef examQuest As clsExamQuest,
                       ByVal useResult As Boolean, ByVal useAnswer As Boolean, Optional ByVal examQuestIndex As ucExamQuestIndex = Nothing)
        ' questIndex is only stored for the QuestIndex property; viewIndex only picks the stripe
        ' colour.
        Me._QuestIndex = questIndex
        Me._SetBackColor(viewIndex)

        Me.lblQuestNo.Text = String.Format("({0})", examQuest.QuestNo)
        Me.lblTitle.Text = examQuest.Title

        Dim text() As String = Split(examQuest.Text, vbNewLine)
        For index As Integer = text.Length - 1 To 0 Step -1
            Dim pnlQuestLine As New Panel
            pnlQuestLine.AutoSize = True
            pnlQuestLine.Dock = DockStyle.Top

            Dim lblNum As New Label
            lblNum.AutoSize = True
            lblNum.Dock = DockStyle.Left
            lblNum.Size = New Size(17, 0)
            Dim marginTop As Integer = 0
            Dim marginBottom As Integer = 0
            ' Only the first line gets the 5-pixel top padding and only the last the 5-pixel
            ' bottom padding; a single-line question gets both.
            If index = 0 Then marginTop = 5
            If index = text.Length - 1 Then marginBottom = 5
            lblNum.Padding = New Padding(10, marginTop, 0, marginBottom)
            ' lblNum keeps an empty Text; Resize tells the two labels apart by Dock, not by Text.
            If text(index).Trim.Length > 0 Then
                lblNum.Text = ""
            Else
                lblNum.Text = ""
            End If

            Dim lblText As New Label
            lblText.UseMnemonic = False
            lblText.AutoSize = True
            lblText.Dock = DockStyle.Fill
            lblText.Padding = New Padding(10, marginTop, 0, marginBottom)


            lblText.MinimumSize = New Size(0, 0)
            lblNum.Location = New Point(17, 0)

            ' The longest indent is tested first because a line starting with seven full-width
            ' spaces would also match the five- and three-space tests. For example, a line with
            ' five leading full-width spaces fails the first test, gets 60 pixels of left padding
            ' and loses those five characters. A line with four leading spaces takes the
            ' three-space branch and keeps one space.
            If text(index).Length >= 7 AndAlso
               text(index).Substring(0, 7) = "　　　　　　　" Then
                lblText.Padding = New Padding(80, lblText.Padding.Top, lblText.Padding.Right, lblText.Padding.Bottom)
                lblText.Text = text(index).Substring(7)
            ElseIf text(index).Length >= 5 AndAlso
               text(index).Substring(0, 5) = "　　　　　" Then
                lblText.Padding = New Padding(60, lblText.Padding.Top, lblText.Padding.Right, lblText.Padding.Bottom)
                lblText.Text = text(index).Substring(5)
            ElseIf text(index).Length >= 3 AndAlso
               text(index).Substring(0, 3) = "　　　" Then
                lblText.Padding = New Padding(40, lblText.Padding.Top, lblText.Padding.Right, lblText.Padding.Bottom)
                lblText.Text = text(index).Substring(3)
            Else
                lblText.Text = text(index)
            End If

            lblText.Font = Me.pnlQuest.Font

            ' The Fill label is added before the Left label so that the Left label is docked first
            ' and the Fill label takes the remaining width.
            pnlQuestLine.Controls.Add(lblText)
            pnlQuestLine.Controls.Add(lblNum)

            ' The first line of the question text is shown in bold.
            If index = 0 Then
                lblText.Font = New Font(lblText.Font.Name, lblText.Font.Size, FontStyle.Bold)
            End If
            Me.pnlQuest.Controls.Add(pnlQuestLine)
        Next

        Me._ExamQuest = examQuest
        Me.pcpCheck.Checked = Me._ExamQuest.Check
        ' The handler is attached only after the initial Checked assignment, so loading the saved
        ' state is not routed through pcpCheck_CheckedChanged. It also means _ExamQuest is already
        ' set whenever the handler runs.
        AddHandler Me.pcpCheck.CheckedChanged, AddressOf pcpCheck_CheckedChanged

        Me.pnlResult.Visible = useResult
        If Me.pnlResult.Visible = False Then
            ' The minimum width is cleared as well; otherwise setting Width to 0 could not shrink
            ' the hidden panel. Resize subtracts these widths, so a hidden panel then reserves no
            ' space.
            Me.pnlResult.MinimumSize = New Size(0, Me.pnlResult.MinimumSize.Height)
            Me.pnlResult.Width = 0
        End If
        Me.pnlAnswer.Visible = useAnswer
        If Me.pnlAnswer.Visible = False Then
            Me.pnlAnswer.MinimumSize = New Size(0, Me.pnlAnswer.MinimumSize.Height)
            Me.pnlAnswer.Width = 0
        End If
        Me._ExamQuestIndex = examQuestIndex
    End Sub

    Private Sub pcpCheck_CheckedChanged(sender As Object)

        If IsNothing(Me._ExamQuest) = False Then
            ' The state is written into the question object first, and the index control copies it
            ' from there, so both end up with the same value.
            Me._ExamQuest.Check = pcpCheck.Checked
            If IsNothing(Me._ExamQuestIndex) = False Then
                Me._ExamQuestIndex.Checked = Me._ExamQuest.Check
            End If
        End If

        Dim ev As New EventArgs
        RaiseEvent CheckClick(Me, ev)
    End Sub

    Private Sub _SetBackColor(ByVal viewIndex As Integer)
        Dim backColor As Color
        ' Even view indexes get the darker stripe and odd ones the lighter stripe, so consecutive
        ' rows alternate.
        If viewIndex Mod 2 = 0 Then
            backColor = Color.FromArgb(218, 227, 244)
        Else
            backColor = Color.FromArgb(234, 241, 251)
        End If
        Me.BackColor = backColor
        Me.pnlCheck.BackColor = backColor
        Me.lblTitle.BackColor = backColor
        Me.pnlQuest.BackColor = backColor
        Me.pnlAnswer.BackColor = backColor
    End Sub

    Private Sub ucExamQuest_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Dim newHeight As Integer
        Dim questHeight As Integer = 0
        For Each ctrlWork As Control In Me.pnlQuest.Controls
            ' Children are matched by exact type name, so only plain Panel line containers and
            ' plain Label children are considered.
            If ctrlWork.GetType.Name = GetType(Panel).Name Then
                With CType(ctrlWork, Panel)
                    Dim lblNum As Label = Nothing
                    Dim lblText As Label = Nothing
                    For Each ctrlChild As Control In .Controls
                        If ctrlChild.GetType.Name = GetType(Label).Name Then
                            If ctrlChild.Dock = DockStyle.Left Then
                                lblNum = CType(ctrlChild, Label)
                            Else
                                lblText = CType(ctrlChild, Label)
                            End If
                        End If
                    Next
                    If IsNothing(lblNum) = False And IsNothing(lblText) = False Then
                        ' The text width is what remains after the fixed columns and the number
                        ' label. For example, with a width of 800, columns of 30, 40 and 200,
                        ' hidden buttons (0) and a 17-pixel number label, each line wraps at 513
                        ' pixels. A height of 0 leaves the auto-sized label free to grow taller as
                        ' it wraps.
                        lblText.MaximumSize = New Size(Me.Width - Me.pnlCheck.Width - Me.pnlQuestNo.Width - Me.lblTitle.Width - Me.pnlResult.Width - Me.pnlAnswer.Width - lblNum.Width, 0)
                        questHeight += lblText.Height
                    End If
                End With
            End If
        Next
        ' The summed wrapped line heights cap the question panel so that it does not stay taller
        ' than its text.
        Me.pnlQuest.MaximumSize = New Size(0, questHeight)

        ' The row is as tall as the taller of the title and the question text, plus the bottom
        ' line.
        newHeight = Me.lblTitle.Height + Me.lblBottomLine.Height
        If newHeight < Me.pnlQuest.Height + Me.lblBottomLine.Height Then
            newHeight = Me.pnlQuest.Height + Me.lblBottomLine.Height
        End If

        Me.Height = newHeight

    End Sub

    Public ReadOnly Property QuestIndex As Integer
        Get
            Return _QuestIndex
        End Get
    End Property

    Public ReadOnly Property ExamQuestIndex As ucExamQuestIndex
        Get
            Return _ExamQuestIndex
        End Get
    End Property


    Private Sub pbpResult_Click(sender As System.Object, e As System.EventArgs) Handles pbpResult.Click
        RaiseEvent UserResultClick(sender, e)
    End Sub

    Private Sub pbpAnswer_Click(sender As System.Object, e As System.EventArgs) Handles pbpAnswer.Click
        RaiseEvent UserAnswerClick(sender, e)
    End Sub

    Public Property LineEnabled As Boolean
        Get
            Return _LineEnabled
        End Get
        Set(value As Boolean)
            _LineEnabled = value
            ' Disabling pnlCheck also disables the checkbox inside it, so a greyed-out row cannot
            ' change the question's Check.
            Me.pnlCheck.Enabled = _LineEnabled
            Me.pbpResult.Enabled = _LineEnabled
            Me.pbpAnswer.Enabled = _LineEnabled

            If _LineEnabled = True Then
                Me.pcpCheck.SetImageFiles("bg_small_checkbox.png", "bg_small_checkbox_on.png")
                Me.lblQuestNo.ForeColor = Color.Black
                Me.lblTitle.ForeColor = Color.Black
                Me.pnlQuest.ForeColor = Color.Black
                Me.pbpResult.ForeColor = Color.Black
                Me.pbpAnswer.ForeColor = Color.Black

                Me.pbpResult.SetImageFiles("btn_quest_result.png", "btn_quest_result_on.png", False)
                Me.pbpAnswer.SetImageFiles("btn_quest_answer.png", "btn_quest_answer_on.png", False)
            Else
                Me.pcpCheck.SetImageFiles("bg_small_gray_checkbox.png", "bg_small_gray_checkbox_on.png")
                Me.lblQuestNo.ForeColor = Color.DarkGray
                Me.lblTitle.ForeColor = Color.DarkGray
                Me.pnlQuest.ForeColor = Color.DarkGray
                Me.pbpResult.ForeColor = Color.DarkGray
                Me.pbpAnswer.ForeColor = Color.DarkGray

                ' When disabled, each button gets a single "off" image instead of the normal pair.
                Me.pbpResult.SetImageFiles("btn_quest_result_off.png", False)
                Me.pbpAnswer.SetImageFiles("btn_quest_answer_off.png", False)
            End If
        End Set
    End Property

End Class
