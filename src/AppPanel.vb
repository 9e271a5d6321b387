''' <summary>
''' Panel that can take the mouse wheel for its own scrolling, wherever the pointer is in the
''' program and whichever control has the focus.
''' </summary>
Public Class AppPanel
    Inherits System.Windows.Forms.Panel
    Implements System.Windows.Forms.IMessageFilter

    Private Const WM_MOUSEWHEEL As Integer = &H20A
    Private _IsSyncMouseWheel As Boolean = False

    ''' <summary>
    ''' True: the wheel scrolls this panel. False: the wheel goes where it would anyway.
    ''' </summary>
    Public Sub SyncMouseWheel(ByVal isSync As Boolean)
        If _IsSyncMouseWheel = isSync Then Exit Sub
        _IsSyncMouseWheel = isSync
        If isSync Then
            Application.AddMessageFilter(Me)
        Else
            Application.RemoveMessageFilter(Me)
        End If
    End Sub

    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        If m.Msg <> WM_MOUSEWHEEL OrElse Not Me.Visible OrElse Not Me.VerticalScroll.Visible Then Return False
        ' The wheel distance is the signed high word of wParam; one notch (120) scrolls three lines.
        Dim delta As Integer = CInt((m.WParam.ToInt64() << 32) >> 48)
        Dim y As Integer = -Me.AutoScrollPosition.Y - delta * SystemInformation.MouseWheelScrollLines * Me.Font.Height \ 120
        Me.AutoScrollPosition = New Point(-Me.AutoScrollPosition.X, Math.Max(0, y))
        Return True
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        SyncMouseWheel(False)
        MyBase.Dispose(disposing)
    End Sub
End Class
