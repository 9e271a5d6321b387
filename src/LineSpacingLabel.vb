''' <summary>
''' A Label that paints its own text, one line per newline-separated part of Text, with an
''' adjustable gap (5 pixels by default) between lines; SetLineSpacing stores the gap and
''' invalidates so OnPaint redraws.
''' </summary>
<System.ComponentModel.ToolboxItem(True)> _
Public Class LineSpacingLabel
    Inherits System.Windows.Forms.Label

    '行間
    Private lineSpacing As Integer = 5

    Public Sub SetLineSpacing(ByVal lineSpacing As Integer)
        Me.lineSpacing = lineSpacing
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim lines() As String = Split(Me.Text, vbNewLine)
        Dim lineTop As Integer = 0

        For count As Integer = 0 To lines.Length - 1
            e.Graphics.DrawString(lines(count), Me.Font, System.Drawing.Brushes.Black, New Point(0, lineTop))
            ' The top of each line moves down by the font height plus the gap; for a height of 12
            ' and a gap of 5, lines start at 0, 17 and 34.
            lineTop += Me.Font.GetHeight + Me.lineSpacing
        Next

    End Sub

End Class
