''' <summary>
''' A tab header that shows a caption, a small two-picture image, two coloured markers and a grey
''' one-pixel border built from child panels. init must run after the control has its final size,
''' because the border panels take Me.Width and Me.Height at that moment. init also loads the images
''' through setImage. Clicks, pointer entry and pointer exit on the control or any of its children
''' are re-raised as the control's own events, carrying the original sender.
''' </summary>
Public Class ucPictureTabPanel
    Private _imgOff As System.Drawing.Image = Nothing
    Private _imgOn As System.Drawing.Image = Nothing
    Private _isOn As Boolean = False

    ''' <summary>
    ''' init copies its arguments into these fields, but it draws from the parameters, not from the
    ''' fields.
    ''' </summary>
    Public Active As Boolean = False
    Public Overview As Boolean = False
    ''' <summary>
    ''' Unlike the other border lines, this one is kept as a field so the bottom edge can be shown
    ''' or hidden after init.
    ''' </summary>
    Public pnlButtom As Panel = New System.Windows.Forms.Panel

    '初期化
    Public Sub init(ByRef label As String, ByRef offImageFileName As String, _
                    ByRef onImageFileName As String, ByRef active As Boolean, _
                    ByRef overview As Boolean)

        Me.Label.Text = label
        'イメージのセット
        Me.backPic.SizeMode = PictureBoxSizeMode.StretchImage
        ' The picture is stretched into a fixed 12x10 box, whatever size the image files are.
        Me.backPic.Size = New System.Drawing.Size(12, 10)
        Me.mark.Visible = False
        Me.finmark.Visible = False

        Me.Active = active
        Me.Overview = overview
        setImage(offImageFileName, onImageFileName)

        'アクティブでなければ disable を設定
        If active = False Then
            Me.BackColor = Color.LightGray
        End If

        '上部線の描画
        Dim pnlTop As Panel = New System.Windows.Forms.Panel
        pnlTop.Size = New System.Drawing.Size(Me.Width, 1)
        pnlTop.BackColor = Color.Gray
        pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.Controls.Add(pnlTop)

        '左線の描画（初回のみ）
        If overview = True Then
            ' Only a tab flagged overview gets a left edge of its own.
            Dim pnlLeft As Panel = New System.Windows.Forms.Panel
            pnlLeft.Size = New System.Drawing.Size(1, Me.Height)
            pnlLeft.BackColor = Color.Gray
            pnlLeft.Location = New System.Drawing.Point(0, 0)
            Me.Controls.Add(pnlLeft)
        End If

        '右線の描画
        Dim pnlRight As Panel = New System.Windows.Forms.Panel
        pnlRight.Size = New System.Drawing.Size(1, Me.Height)
        pnlRight.BackColor = Color.Gray
        pnlRight.Location = New System.Drawing.Point(Me.Width - 1, 0)
        Me.Controls.Add(pnlRight)

        '下部線の描画
        Me.pnlButtom.Size = New System.Drawing.Size(Me.Width, 1)
        Me.pnlButtom.BackColor = System.Drawing.Color.Gray
        Me.pnlButtom.Location = New System.Drawing.Point(0, Me.Height - 1)
        Me.Controls.Add(pnlButtom)

        ' An active tab has no bottom line, so its lower edge stays open.
        If active Then
            Me.pnlButtom.Visible = False
        End If

        'マークの色を一旦フィックスする
        Me.mark.BackColor = Color.FromArgb(39, 162, 93)
        Me.finmark.BackColor = Color.FromArgb(68, 68, 68)
    End Sub

    'イメージのセット
    Public Sub setImage(ByRef offImageFileName As String, ByRef onImageFileName As String)
        _imgOff = clsCommon.GetImageFromFile(offImageFileName)
        _imgOn = clsCommon.GetImageFromFile(onImageFileName)
    End Sub

    'イメージチェンジ
    Public Sub changeImage()
        ' This shows the image for the current flag and only then flips it, so the display lags
        ' one call. Starting from False, the first call shows the off image, the second the on
        ' image and the third the off image again.
        If _isOn Then
            Me.backPic.Image = _imgOn
        Else
            Me.backPic.Image = _imgOff
        End If
        'On/Offの切替
        _isOn = Not _isOn
    End Sub

    'マーク表示の切替
    Public Sub changeMarker()
        ' Toggles visibility, whereas offMarker below always hides it.
        If Me.mark.Visible = False Then
            Me.mark.Visible = True
        Else
            Me.mark.Visible = False
        End If
    End Sub

    'マーク非表示
    Public Sub offMarker()
        Me.mark.Visible = False
    End Sub

    'マーク表示の切替
    Public Sub changeFinMarker()
        If Me.finmark.Visible = False Then
            Me.finmark.Visible = True
        Else
            Me.finmark.Visible = False
        End If
    End Sub

    'マーク非表示
    Public Sub offFinMarker()
        Me.finmark.Visible = False
    End Sub

    '以下、イベント処理
    Public Event ucPictureTabPanel_Click As EventHandler
    ''' <summary>
    ''' The sender is whichever control was hit, either the tab or one of its children, so it may
    ''' not be the ucPictureTabPanel.
    ''' </summary>
    Private Sub Panel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click, backPic.Click, Label.Click, mark.Click, finmark.Click
        RaiseEvent ucPictureTabPanel_Click(sender, e)
    End Sub
    'マウスが乗っかた時の処理
    Public Event ucPictureTabPanel_MouseEnter As EventHandler
    Private Sub Panel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter, backPic.MouseEnter, Label.MouseEnter, mark.MouseEnter, finmark.MouseEnter
        RaiseEvent ucPictureTabPanel_MouseEnter(sender, e)
    End Sub
    'マウスが外れた時の処理
    Public Event ucPictureTabPanel_MouseLeave As EventHandler
    Private Sub Panel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave, backPic.MouseLeave, Label.MouseLeave, mark.MouseLeave, finmark.MouseLeave
        RaiseEvent ucPictureTabPanel_MouseLeave(sender, e)
    End Sub

End Class
