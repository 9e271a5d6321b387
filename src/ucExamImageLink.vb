' A clickable label control that shows the category name of a ucExamImageLine passed to SetData
' and keeps a reference to the control it was given. Clicks on the inner label are raised as this
' control's own Click, so a Click handler can read LinkControl to find the linked control. The
' control resizes itself to follow the label, and the label's text color changes while the mouse
' is over it.
Option Strict On
Option Explicit On
Public Class ucExamImageLink
    ''' <summary>
    ''' Set only by SetData and stays Nothing until then.
    ''' </summary>
    Dim _LinkControl As Control = Nothing
    '-----------------------------------------------------------------------''
    '   プロパティ															''
    '-----------------------------------------------------------------------''
    Public ReadOnly Property LinkControl() As Control
        Get
            Return _LinkControl
        End Get
    End Property
    '-----------------------------------------------------------------------''
    '   メソッド															''
    '-----------------------------------------------------------------------''
    Public Sub SetData(ByVal targetControl As Control)

        ' Compares simple type names, so a subclass of ucExamImageLine does not match and leaves
        ' the label text unchanged.
        If targetControl.GetType.Name = GetType(ucExamImageLine).Name Then
            Dim targetImageLine As ucExamImageLine = CType(targetControl, ucExamImageLine)
            ' An empty category name keeps the label's current text.
            If targetImageLine.CategoryName <> "" Then
                Me.lblImageLink.Text = targetImageLine.CategoryName
            End If
        End If
        ' Stored for any control type, even when the label text was not changed.
        Me._LinkControl = targetControl
    End Sub
    '-----------------------------------------------------------------------''
    '   イベント															''
    '-----------------------------------------------------------------------''

    Private Sub lblImageLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblImageLink.Click
        ' Raised as this control's Click so outside handlers see the label click.
        Me.OnClick(e)
    End Sub

    Private Sub lblImageLink_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblImageLink.Resize
        ' The control is as wide as the label's right edge and 6 pixels taller than its bottom; a
        ' label with Top 3 and Height 20 gives a height of 29.
        Me.Size = New System.Drawing.Size(lblImageLink.Right, lblImageLink.Bottom + 6)
    End Sub

    Private Sub lblImageLink_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblImageLink.MouseEnter
        ' Hover color, reset on MouseLeave.
        Me.lblImageLink.ForeColor = Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(38, Byte), Integer))
    End Sub

    Private Sub lblImageLink_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblImageLink.MouseLeave
        Me.lblImageLink.ForeColor = Color.FromArgb(CType(CType(13, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(168, Byte), Integer))
    End Sub
End Class
