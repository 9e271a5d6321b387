''' <summary>
''' Shows a category heading strip for an exam question list: SetData copies the category's text and
''' image file name into the control and sets which of the sample-image link, result and answer
''' labels appear. Clicking the image link re-raises the click as ImageLinkClick with this control
''' as sender, so a listener can read ImageFileName from it. Hovering tints the link orange, and
''' leaving restores white.
''' </summary>
Public Class ucExamQuestHeader

    Public Event ImageLinkClick As EventHandler

    Public Property LinkControl As Control = Nothing

    Private _ImageFileName As String
    Public ReadOnly Property ImageFileName As String
        Get
            Return _ImageFileName
        End Get
    End Property

    Public ReadOnly Property HeaderName As String
        Get
            Return lblTitle.Text
        End Get
    End Property

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.BackColor = Color.FromArgb(&HFF90B2F2)
        Me.BackgroundImage = clsCommon.GetImageFromFile("bg_category_header.png")

    End Sub

    ''' <summary>
    ''' ImageFileName stays Nothing until this runs, and it must be called again whenever the
    ''' category changes.
    ''' </summary>
    Public Sub SetData(questCategory As clsExamQuestCategory, useSampleImage As Boolean, Optional useResult As Boolean = False, Optional useAnswer As Boolean = False)

        _ImageFileName = questCategory.ImageFileName
        lblTitle.Text = questCategory.Text
        lblImageLink.Visible = useSampleImage
        lblResult.Visible = useResult
        lblAnswer.Visible = useAnswer

    End Sub

    Private Sub lblImageLink_Click(sender As Object, e As EventArgs) Handles lblImageLink.Click
        RaiseEvent ImageLinkClick(Me, e)
    End Sub

    Private Sub lblImageLink_MouseEnter(sender As Object, e As EventArgs) Handles lblImageLink.MouseEnter
        lblImageLink.ForeColor = Color.FromArgb(254, 93, 38)
    End Sub

    Private Sub lblImageLink_MouseLeave(sender As Object, e As EventArgs) Handles lblImageLink.MouseLeave
        lblImageLink.ForeColor = Color.White
    End Sub
End Class
