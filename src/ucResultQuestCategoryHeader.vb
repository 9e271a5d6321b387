''' <summary>
''' A category header row in a results list. It shows the project number and category title, keeps
''' the index of its first question, and links a review checkbox to the child checkboxes listed
''' under it. Ticking the header's box copies its state down to every child and then asks the parent
''' exam header to recompute. RefreshCheck works the other way and ticks the box only when all
''' children are checked. ParentHeader must be set before either path runs, and clicks on the answer
''' button are raised again as UserAnswerClick.
''' </summary>
Public Class ucResultQuestCategoryHeader

    Public StartQuestIndex As Integer
    Public ParentHeader As ucResultQuestExamHeader
    Public ChildReviewList As List(Of ucPictureCheckboxPanel)

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        lblLeftLine.BackColor = Color.FromArgb(&HFF90B2F2)
        lblRightLine.BackColor = Color.FromArgb(&HFF90B2F2)
        Me.BackgroundImage = GetImageFromFile("bg_category_header.png")

        pcpReview.SetImageFiles("bg_checkbox.png", "bg_checkbox_on.png")

        pbpAnswer.SetImageFiles("btn_answer.png", "btn_answer_on.png", False)

        ChildReviewList = New List(Of ucPictureCheckboxPanel)

    End Sub

    ''' <summary>
    ''' questCategory is passed ByRef but only read here; for example, projectCnt 2 yields "プロジェクト2
    ''' " followed by the category title.
    ''' </summary>
    Public Sub SetData(ByVal questIndex As Integer, ByRef questCategory As clsExamQuestCategory, ByVal projectCnt As Integer)

        StartQuestIndex = questIndex
        lblTitle.Text = String.Format("プロジェクト{0} {1}", projectCnt, questCategory.Title)

    End Sub

    Public Event UserResultClick As EventHandler

    Public Event UserAnswerClick As EventHandler

    Private Sub picResult_Click(sender As Object, e As EventArgs)
        RaiseEvent UserResultClick(sender, e)
    End Sub

    Private Sub ucResultQuestCategoryHeader_Resize(sender As Object, e As EventArgs) Handles Me.Resize

    End Sub

    Private Sub pcpReview_MouseUp(sender As Object, e As MouseEventArgs) Handles pcpReview.MouseUp


        For Each pcp In ChildReviewList

            pcp.Checked = pcpReview.Checked

        Next

        ParentHeader.RefreshCheck()

    End Sub

    Public Sub RefreshCheck()

        ' An empty ChildReviewList leaves this True, so a header with no children shows as
        ' checked.
        Dim flgAllCheck As Boolean = True

        For Each pcp In ChildReviewList

            If pcp.Checked = False Then
                flgAllCheck = False
                Exit For
            End If

        Next

        pcpReview.Checked = flgAllCheck

        ParentHeader.RefreshCheck()

    End Sub

    Private Sub pbpAnswer_Click(sender As Object, e As EventArgs) Handles pbpAnswer.Click
        RaiseEvent UserAnswerClick(sender, e)
    End Sub

End Class
