''' <summary>
''' Stretches a background image over the control and draws a one-pixel blue border. The border is
''' four thin panels added along the top, left, right and bottom edges.
''' </summary>
Public Class ucResultQuestDialog

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.BackgroundImage = GetImageFromFile("bg_result_quest.png")
        Me.BackgroundImageLayout = ImageLayout.Stretch


        Dim pnlTop As New Panel
        ' Sizes come from Width and Height at construction and no Anchor is set, so the border
        ' does not follow later resizing.
        pnlTop.Size = New Size(Me.Width, 1)
        pnlTop.BackColor = Color.FromArgb(30, 77, 153)
        pnlTop.Location = New Point(0, 0)
        Me.Controls.Add(pnlTop)

        Dim pnlLeft As New Panel
        pnlLeft.Size = New Size(1, Me.Height)
        pnlLeft.BackColor = Color.FromArgb(30, 77, 153)
        pnlLeft.Location = New Point(0, 0)
        Me.Controls.Add(pnlLeft)

        Dim pnlRight As New Panel
        pnlRight.Size = New Size(1, Me.Height)
        pnlRight.BackColor = Color.FromArgb(30, 77, 153)
        ' Width - 1 puts the line on the last visible column; a 300-wide control gets it at x =
        ' 299.
        pnlRight.Location = New Point(Me.Width - 1, 0)
        Me.Controls.Add(pnlRight)


        Dim pnlBottom As New Panel
        pnlBottom.Size = New Size(Me.Width, 1)
        pnlBottom.BackColor = Color.FromArgb(30, 77, 153)
        pnlBottom.Location = New Point(0, Me.Height - 1)
        Me.Controls.Add(pnlBottom)

    End Sub
End Class
