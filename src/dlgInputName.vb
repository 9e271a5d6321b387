''' <summary>
''' Dialog form that sets its title to clsMos.AppConstName on load.
''' </summary>
Public Class dlgInputName

    Private Sub dlgInputName_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = clsMos.AppConstName

    End Sub

End Class
