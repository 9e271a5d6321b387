''' <summary>
''' Shows one question row of an answer list: a number label and a small case picture whose images
''' follow the question's review result, or else its result. SetData must run first, because it
''' loads every image the mouse handlers swap in and resets the row to unchecked. A mouse-up on
''' either part marks the row checked and raises UserCaseMouseUp with the picture as sender.
''' Hovering either part shows the hover image and a gray backdrop, and leaving restores the image
''' QuestNoChecked last chose.
''' </summary>
Public Class ucAnswerQuest

    Private _QuestIndex As Integer

    ''' <summary>
    ''' Loaded by SetData; _QuestNoViewImage keeps whichever of the plain or on image QuestNoChecked
    ''' last picked, so the leave handlers can undo a hover.
    ''' </summary>
    Private _QuestNoImage As Image
    Private _QuestNoOnImage As Image
    Private _QuestNoHoverImage As Image
    Private _QuestNoViewImage As Image

    Public ReadOnly Property QuestIndex() As Integer
        Get
            Return _QuestIndex
        End Get
    End Property

    ''' <summary>
    ''' Write-only: the checked state lives only in which image _QuestNoViewImage points to.
    ''' </summary>
    Public WriteOnly Property QuestNoChecked() As Boolean
        Set(ByVal value As Boolean)
            If value Then

                _QuestNoViewImage = _QuestNoOnImage
            Else
                _QuestNoViewImage = _QuestNoImage
            End If
            'クリックした状態を保持
            lblQuestNo.Image = _QuestNoViewImage
        End Set
    End Property

    Public Sub SetData(ByVal index As Integer, ByRef examQuest As clsExamQuest)
        Me.BackgroundImage = clsCommon.GetImageFromFile("bg_answer_quest.png")
        _QuestNoImage = clsCommon.GetImageFromFile("btn_answer_quest.png")
        _QuestNoOnImage = clsCommon.GetImageFromFile("btn_answer_quest_on.png")
        _QuestNoHoverImage = clsCommon.GetImageFromFile("btn_answer_quest_hover.png")

        _QuestIndex = index
        lblQuestNo.Text = String.Format("({0})", examQuest.Task)
        ' Pads by row position, not by task value: index 8 (row 9) gets a trailing space, while
        ' index 9 (row 10) does not.
        If index + 1 < 10 Then
            lblQuestNo.Text = lblQuestNo.Text + " "
        End If
        ' This also sets _QuestNoViewImage, so from here on the label's leave handler has an image
        ' to restore.
        QuestNoChecked = False

        ' The review result wins over the result: Result Right with ReviewResult Miss shows the
        ' miss images, and any other values show the none images.
        If (examQuest.ReviewResult = clsResult.ResultTypes.Right) Then
            pcpCase1.SetImageFiles("btn_answer_case_right.png", "btn_answer_case_right_on.png", "btn_answer_case_right_on.png")
        ElseIf (examQuest.ReviewResult = clsResult.ResultTypes.Miss) Then
            pcpCase1.SetImageFiles("btn_answer_case_miss.png", "btn_answer_case_miss_on.png", "btn_answer_case_miss_on.png")
        ElseIf examQuest.Result = clsResult.ResultTypes.Right Then
            pcpCase1.SetImageFiles("btn_answer_case_right.png", "btn_answer_case_right_on.png", "btn_answer_case_right_on.png")
        ElseIf examQuest.Result = clsResult.ResultTypes.Miss Then
            pcpCase1.SetImageFiles("btn_answer_case_miss.png", "btn_answer_case_miss_on.png", "btn_answer_case_miss_on.png")
        Else
            pcpCase1.SetImageFiles("btn_answer_case_none.png", "btn_answer_case_none_on.png", "btn_answer_case_none_on.png")
        End If
        pcpCase1.Height = 13
        pcpCase1.Width = 13
        pcpCase1.Visible = True
    End Sub

    '外部へのイベント
    Public Event UserCaseMouseUp As EventHandler

    Private Sub pcpCase_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pcpCase1.MouseUp
        QuestNoChecked = True
        pcpCase1.Checked = True
        RaiseEvent UserCaseMouseUp(sender, e)
    End Sub

    Private Sub lblQuestNo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblQuestNo.MouseUp
        QuestNoChecked = True
        pcpCase1.Checked = True
        ' Passes the picture rather than the label, so subscribers get the same sender whichever
        ' part was clicked.
        RaiseEvent UserCaseMouseUp(pcpCase1, e)
    End Sub

    Private Sub lblQuestNo_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblQuestNo.MouseHover
        'ホバーイメージをセット
        lblQuestNo.Image = _QuestNoHoverImage

        pcpCase1.BackColor = Color.LightGray
    End Sub

    Private Sub lblQuestNo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblQuestNo.MouseLeave
        'ホバーをやめた時点で表示用のイメージをセット
        If Not IsNothing(_QuestNoViewImage) Then
            lblQuestNo.Image = _QuestNoViewImage
            pcpCase1.BackColor = Color.White
        End If
    End Sub

    Private Sub pcpCase1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles pcpCase1.MouseHover
        'ホバーイメージをセット
        lblQuestNo.Image = _QuestNoHoverImage

        pcpCase1.BackColor = Color.LightGray
    End Sub

    Private Sub pcpCase1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pcpCase1.MouseLeave
        'ホバーをやめた時点で表示用のイメージをセット
        lblQuestNo.Image = _QuestNoViewImage

        pcpCase1.BackColor = Color.White
    End Sub

End Class
