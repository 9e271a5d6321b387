''' <summary>
''' Image push button. The normal image is required; hover, down and focus images are optional,
''' and a missing one shows the normal image. Click, MouseEnter, MouseHover and MouseLeave are
''' raised by the control itself, with the control as sender.
''' </summary>
Public Class ucPictureButtonPanel

    Private _imgNormal As System.Drawing.Image = Nothing
    Private _imgHover As System.Drawing.Image = Nothing
    Private _imgDown As System.Drawing.Image = Nothing
    Private _imgFocus As System.Drawing.Image = Nothing

    Public Sub SetImageFiles(ByRef normalImageFileName As String, _
                            ByVal isTransparent As Boolean)
        SetImageFiles(normalImageFileName, Nothing, Nothing, Nothing, isTransparent)
    End Sub

    Public Sub SetImageFiles(ByRef normalImageFileName As String, _
                            ByRef hoverImageFileName As String, _
                            ByVal isTransparent As Boolean)
        ' The hover image also serves while the button is pressed.
        SetImageFiles(normalImageFileName, hoverImageFileName, hoverImageFileName, Nothing, isTransparent)
    End Sub

    Public Sub SetImageFiles( _
                            ByRef normalImageFileName As String, _
                            ByRef hoverImageFileName As String, _
                            ByRef downImageFileName As String, _
                            ByRef focusImageFileName As String, _
                            ByVal isTransparent As Boolean)

        ' If the normal image fails to load, the background turns white and the size stays.
        Try
            _imgNormal = clsCommon.GetImageFromFile(normalImageFileName)
            _imgHover = _LoadImage(hoverImageFileName)
            _imgDown = _LoadImage(downImageFileName)
            _imgFocus = _LoadImage(focusImageFileName)

            If isTransparent Then
                Me.BackColor = Color.Transparent
            End If
        Catch ex As Exception
            _imgNormal = Nothing
            Me.BackColor = Color.White
        End Try

        'Image ファイルの高さ、幅にコンポーネントを合わせる
        If Not IsNothing(_imgNormal) Then
            Me.Width = _imgNormal.Width
            Me.Height = _imgNormal.Height
        End If
        ChangeNormal()
    End Sub

    Private Function _LoadImage(ByVal fileName As String) As System.Drawing.Image
        If IsNothing(fileName) Then Return Nothing
        Return clsCommon.GetImageFromFile(fileName)
    End Function

    ''' <summary>
    ''' Shows the hover image, for example while the button's action runs.
    ''' </summary>
    Public Sub ChangeHover()
        _ShowImage(_imgHover)
    End Sub

    ''' <summary>
    ''' Shows the normal image, or the focus image while the control has the focus.
    ''' </summary>
    Public Sub ChangeNormal()
        If Me.ContainsFocus AndAlso Not IsNothing(_imgFocus) Then
            _ShowImage(_imgFocus)
        Else
            _ShowImage(_imgNormal)
        End If
    End Sub

    ''' <summary>
    ''' A missing image shows the normal one.
    ''' </summary>
    Private Sub _ShowImage(ByVal img As System.Drawing.Image)
        If IsNothing(img) Then img = _imgNormal
        Me.pnlButton.BackgroundImage = img
    End Sub

    Private Sub pnlButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlButton.MouseEnter
        If Me.Enabled Then ChangeHover()
        ' pnlButton covers the whole control, so its events are passed on to the control's own
        ' handlers.
        MyBase.OnMouseEnter(e)
    End Sub

    Private Sub pnlButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlButton.MouseLeave
        ChangeNormal()
        MyBase.OnMouseLeave(e)
    End Sub

    Private Sub pnlButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlButton.MouseHover
        MyBase.OnMouseHover(e)
    End Sub

    Private Sub pnlButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlButton.MouseDown
        If Me.Enabled And e.Button = MouseButtons.Left Then _ShowImage(_imgDown)
        MyBase.OnMouseDown(e)
    End Sub

    Private Sub pnlButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlButton.MouseUp
        If Me.Enabled Then ChangeHover()
        MyBase.OnMouseUp(e)
    End Sub

    Private Sub pnlButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlButton.Click
        If Me.Enabled Then MyBase.OnClick(e)
    End Sub

    Private Sub ucPictureButtonPanel_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        ChangeNormal()
    End Sub
End Class
