''' <summary>
''' Shows one standard's image, title and GetRightRate percentage, and sizes the control to the
''' title plus 12 pixels.
''' </summary>
Public Class ucPrintResultStandard

    Public Sub SetData(ByRef standard As clsStandard)

        picStandardNo.Image = GetImageFromFile(String.Format("img_standard{0}.png", standard.No))
        lblTitle.Text = standard.Title

        lblRate.Text = String.Format("{0}%", standard.GetRightRate)

        Me.Height = lblTitle.Height + 12

    End Sub

End Class
