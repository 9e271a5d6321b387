''' <summary>
''' Column header for a result panel. The constructor gives the control and each header label the
''' same background image, loaded by a separate call per label. VisibleScroll shows or hides only
''' the scroll-column label.
''' </summary>
Public Class ucResultQuestHeader

    Public Sub New()
        Me.InitializeComponent()
        Me.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        Me.lblQuestName.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        Me.lblResult.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        Me.lblStandard.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        Me.lblAnswer.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        Me.lblScroll.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        Me.lblMark.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        Me.lblFinMark.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
    End Sub

    'スクロールの表示非表示
    Public Sub VisibleScroll(ByVal visible As Boolean)
        ' The other header labels keep their visibility.
        Me.lblScroll.Visible = visible
    End Sub

End Class
