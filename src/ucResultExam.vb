''' <summary>
''' 履歴一覧の１行：実施日時と正答率、結果表示ボタンと削除ボタン
''' </summary>
Public Class ucResultExam

    ''' <summary>
    ''' The exam's start date, the key that clsHistory.ReadExamXml and DeleteExamXml take.
    ''' </summary>
    Public XmlIndex As String
    Event UserResultClick As System.EventHandler
    Event UserDeleteClick As System.EventHandler

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        lblBottomLine.BackColor = Color.FromArgb(144, 178, 242)

        Me.pbpResult.SetImageFiles("btn_history_result.png", "btn_history_result_on.png", False)
        Me.pbpDelete.SetImageFiles("btn_history_delete.png", "btn_history_delete_on.png", False)
    End Sub

    Public Sub SetData(ByVal viewIndex As Integer, ByVal data As clsHistory.clsData)
        ' Even and odd rows alternate colors, as in the result list.
        If viewIndex Mod 2 = 0 Then
            Me.BackColor = Color.FromArgb(218, 227, 244)
        Else
            Me.BackColor = Color.FromArgb(234, 241, 251)
        End If

        Me.XmlIndex = data.StartDate
        Me.lblDate.Text = data.StartDate
        Me.lblRate.Text = String.Format("{0}%", data.Rate)
    End Sub

    Private Sub pbpResult_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbpResult.Click
        RaiseEvent UserResultClick(Me, e)
    End Sub

    ''' <summary>
    ''' After a confirmation the exam is removed from the history, then the list is told to
    ''' rebuild itself.
    ''' </summary>
    Private Sub pbpDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbpDelete.Click
        If dlgMessage.ShowDialog("この履歴を削除しますか？", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
            Exit Sub
        End If
        clsHistory.DeleteExamXml(Me.XmlIndex)
        RaiseEvent UserDeleteClick(Me, e)
    End Sub
End Class
