''' <summary>
''' Displays a modal dialog reporting one question's outcome; ShowDialog fills the number label,
''' image and caption before showing the form, and the load handler sets the title from
''' clsMos.AppConstName.
''' </summary>
Public Class dlgResultQuest

    Private Sub dlgResultQuest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = clsMos.AppConstName
    End Sub
    Public Shadows Function ShowDialog(ByVal viewIndex As Integer, ByRef result As String) As Object
        lblQuestNumber.Text = String.Format("({0})", CStr(viewIndex))
        ' Only an exact "○" counts as correct; any other value, including an empty string, takes
        ' the miss branch.
        If result = "○" Then
            picResult.Image = clsCommon.GetImageFromFile("btn_result_quest_case_right.png")
            lblResult.Text = String.Format("{0}", "正　解")

        Else
            picResult.Image = clsCommon.GetImageFromFile("btn_result_quest_case_miss.png")
            lblResult.Text = String.Format("{0}", "不正解")
        End If
        Return MyBase.ShowDialog()
    End Function
End Class
