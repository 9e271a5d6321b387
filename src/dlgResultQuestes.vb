''' <summary>
''' Dialog whose only code sets its window title from clsMos.AppConstName on load.
''' </summary>
Public Class dlgResultQuestes

    Private Sub dlgResultQuestes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = clsMos.AppConstName
    End Sub
End Class
