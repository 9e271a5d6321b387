''' <summary>
''' After designer setup, loads the header background and graph scale images and colors the border
''' lines and body.
''' </summary>
Public Class ucResultStandardHeader

    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        lblHeader.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        ' Footer, left and right lines share one opaque color.
        lblFooterLine.BackColor = Color.FromArgb(&HFF90B2F2)
        lblLeftLine.BackColor = Color.FromArgb(&HFF90B2F2)
        lblRightLine.BackColor = Color.FromArgb(&HFF90B2F2)
        pnlBody.BackColor = Color.White

        picGraphScale.Image = clsCommon.GetImageFromFile("img_graph_scale.png")

    End Sub

End Class
