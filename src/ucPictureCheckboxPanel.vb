''' <summary>
''' A two-state image toggle: releasing the mouse on the inner panel flips Checked, and the panel's
''' background image follows the state, with optional hover images shown while the pointer is over
''' it. Every SetImageFiles overload passes its arguments to the five-argument one. That overload
''' loads the four images into shared fields, sizes the control to the off image and draws the
''' current state. _RefreshImg picks the plain image for Checked, and the mouse handlers prefer
''' hover images but fall back to the plain ones.
''' </summary>
Public Class ucPictureCheckboxPanel

    Private _imgOff As System.Drawing.Image = Nothing
    Private _imgOn As System.Drawing.Image = Nothing
    Private _imgHoverOff As System.Drawing.Image = Nothing
    Private _imgHoverOn As System.Drawing.Image = Nothing

    Public Delegate Sub CheckedChangedHandler(ByVal sender As Object)
    Public Event CheckedChanged As CheckedChangedHandler

    Private _checked As Boolean = False
    ''' <summary>
    ''' Assigning the same value still raises CheckedChanged, and the image is already redrawn when
    ''' handlers run.
    ''' </summary>
    Public Property Checked As Boolean
        Get
            Return _checked
        End Get
        Set(ByVal value As Boolean)
            _checked = value
            _RefreshImg()

            RaiseEvent CheckedChanged(Me)
        End Set
    End Property

    Public Sub SetImageFiles(ByRef offImageFileName As String, _
                            ByRef onImageFileName As String)
        SetImageFiles(offImageFileName, onImageFileName, Nothing, Nothing, False)
    End Sub

    Public Sub SetImageFiles(ByRef offImageFileName As String, _
                            ByRef onImageFileName As String, _
                            ByVal isTransparent As Boolean)
        SetImageFiles(offImageFileName, onImageFileName, Nothing, Nothing, isTransparent)
    End Sub


    ''' <summary>
    ''' One hover file serves both states, so the checked and unchecked hover looks are the same
    ''' image.
    ''' </summary>
    Public Sub SetImageFiles( _
                            ByRef offImageFileName As String, _
                            ByRef onImageFileName As String, _
                            ByRef hoverImageFileName As String)
        SetImageFiles(offImageFileName, onImageFileName, hoverImageFileName, hoverImageFileName, False)
    End Sub

    Public Sub SetImageFiles( _
                            ByRef offImageFileName As String, _
                            ByRef onImageFileName As String, _
                            ByRef hoverOffImageFileName As String, _
                            ByRef hoverOnImageFileName As String)
        SetImageFiles(offImageFileName, onImageFileName, hoverOffImageFileName, hoverOnImageFileName, False)
    End Sub

    Public Sub SetImageFiles( _
                            ByRef offImageFileName As String, _
                            ByRef onImageFileName As String, _
                            ByRef hoverOffImageFileName As String, _
                            ByRef hoverOnImageFileName As String, _
                            ByVal isTransparent As Boolean)

        Try
            _imgOff = clsCommon.GetImageFromFile(offImageFileName)

            _imgOn = clsCommon.GetImageFromFile(onImageFileName)

            ' A Nothing file name leaves that state without a hover image, so the hover handlers
            ' keep the plain image.
            If IsNothing(hoverOffImageFileName) Then
                _imgHoverOff = Nothing
            Else
                _imgHoverOff = clsCommon.GetImageFromFile(hoverOffImageFileName)
            End If

            If IsNothing(hoverOnImageFileName) Then
                _imgHoverOn = Nothing
            Else
                _imgHoverOn = clsCommon.GetImageFromFile(hoverOnImageFileName)
            End If

            If isTransparent Then
                Me.BackColor = Color.Transparent
            End If

            _RefreshImg()

        Catch ex As Exception
            ' After any load failure no plain image is held, so _RefreshImg stops changing the
            ' background and the sizing step below is skipped.
            _imgOff = Nothing
            _imgOn = Nothing
            Me.BackColor = Color.White
        End Try

        ' The control takes the off image's exact pixel size, so a 120x40 off image gives a 120x40
        ' control; the on image's size is never used.
        If Not IsNothing(_imgOff) Then
            'Image ファイルの高さ、幅にコンポーネントを合わせる
            Me.Width = _imgOff.Width
            Me.Height = _imgOff.Height

            Me.pnlButton.BackgroundImage = _imgOff

            ' The off image is set first and then redrawn, so a checked control ends up showing
            ' the on image.
            _RefreshImg()
        End If


    End Sub

    ''' <summary>
    ''' When the image for the current state is Nothing, the background is left as it is rather than
    ''' blanked.
    ''' </summary>
    Private Sub _RefreshImg()
        If Me.Checked Then
            If Not IsNothing(_imgOn) Then
                Me.pnlButton.BackgroundImage = _imgOn
            End If
        Else
            If Not IsNothing(_imgOff) Then
                Me.pnlButton.BackgroundImage = _imgOff
            End If
        End If
    End Sub

    Private Sub pnlButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlButton.MouseEnter
        If Me.Enabled Then
            If Me.Checked Then
                If Not IsNothing(_imgHoverOn) Then
                    Me.pnlButton.BackgroundImage = _imgHoverOn
                End If

            Else
                If Not IsNothing(_imgHoverOff) Then
                    Me.pnlButton.BackgroundImage = _imgHoverOff
                End If
            End If
        End If
    End Sub

    Private Sub pnlButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlButton.MouseLeave
        If Me.Enabled = True Then
            ' The plain image is restored when either hover image is set.
            If Not IsNothing(_imgHoverOn) Or Not IsNothing(_imgHoverOff) Then
                _RefreshImg()
            End If
        End If

        ' Re-raises MouseLeave on the user control itself, so its own subscribers see the pointer
        ' leaving the inner panel.
        MyBase.OnMouseLeave(e)
    End Sub


    Private Sub pnlButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlButton.MouseUp
        ' The toggle goes through the property, so the plain image is drawn and CheckedChanged
        ' fires first. The lines below then swap in the hover image for the new state, because the
        ' pointer is still over the panel. For example, an unchecked control with both hover
        ' images set ends a click showing _imgHoverOn.
        Me.Checked = Not Me.Checked
        If Me.Checked Then
            If Not IsNothing(_imgHoverOn) Then
                Me.pnlButton.BackgroundImage = _imgHoverOn
            ElseIf Not IsNothing(_imgOn) Then
                Me.pnlButton.BackgroundImage = _imgOn
            End If
        Else
            If Not IsNothing(_imgHoverOff) Then
                Me.pnlButton.BackgroundImage = _imgHoverOff
            ElseIf Not IsNothing(_imgOff) Then
                Me.pnlButton.BackgroundImage = _imgOff
            End If
        End If

        MyBase.OnMouseUp(e)
    End Sub

    Private Sub pnlButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlButton.MouseHover
        ' This only forwards to the control's own MouseHover; the hover image is chosen on
        ' MouseEnter.
        MyBase.OnMouseHover(e)
    End Sub
End Class
