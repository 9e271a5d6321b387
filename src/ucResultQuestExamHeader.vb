''' <summary>
''' Header row for one mock exam's results that keeps a section-level review checkbox in step with
''' the child review checkboxes in ChildReviewList and forwards clicks on its answer button as
''' UserAnswerClick. The caller must fill ChildReviewList: a mouse-up on the parent copies its state
''' to every child, and RefreshCheck works the other way, setting the parent from the children.
''' </summary>
Public Class ucResultQuestExamHeader
    Public ChildReviewList As List(Of ucPictureCheckboxPanel)

    Public Sub New()
        Me.InitializeComponent()
        Me.lblLeftLine.BackColor = Color.FromArgb(144, 178, 242)
        Me.lblRightLine.BackColor = Color.FromArgb(144, 178, 242)
        Me.pcpReview.SetImageFiles("bg_checkbox.png", "bg_checkbox_on.png")
        Me.pbpAnswer.SetImageFiles("btn_answer.png", "btn_answer_on.png", False)
        Me.ChildReviewList = New List(Of ucPictureCheckboxPanel)
    End Sub

    Public Sub SetData(ByVal examNo As Short)
        ' SetData(3) shows "第3回模擬試験".
        Me.lblText.Text = String.Format("第{0}回模擬試験", CStr(examNo))
    End Sub

    'セクションの見直し全項目一括チェック
    Private Sub pcpReview_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pcpReview.MouseUp
        '子の全てのCheckBoxに連動
        Dim ucp As ucPictureCheckboxPanel
        For Each ucp In Me.ChildReviewList
            ' Runs on mouse-up, so the parent's Checked already holds its new state when it is
            ' copied to each child.
            ucp.Checked = Me.pcpReview.Checked
        Next
    End Sub

    'セクションの見直しにチェックを付ける
    Public Sub RefreshCheck()
        ' Because this starts True, an empty ChildReviewList leaves the parent checked.
        Dim is_checked As Boolean = True '開始時にはTrueに設定

        '子のCheckBoxが1つでもチェックがされていなければ
        '親のチェックも外す
        For Each ucp As ucPictureCheckboxPanel In Me.ChildReviewList
            If (Not ucp.Checked) Then
                is_checked = False
                Exit For '処理を抜ける
            End If
        Next

        'セクションの見直しにチェックを付ける/外す
        Me.pcpReview.Checked = is_checked
    End Sub

    'ユーザー回答ボタンのクリックイベント
    Public Event UserAnswerClick As EventHandler
    Private Sub pbpAnswer_Click(sender As Object, e As EventArgs) Handles pbpAnswer.Click
        ' Passes on the button's own sender and args, so handlers see the button as sender, not
        ' this control.
        RaiseEvent UserAnswerClick(sender, e)
    End Sub
End Class
