''' <summary>
''' Shows one standard's result: an image picked by its number, its title, a line giving correct
''' tasks out of total tasks, and a bar graph of its right rate. SetData fills all of these from one
''' clsStandard, and the graph draws into picRate.
''' </summary>
Public Class ucResultStandard

    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        lblLeftLine.BackColor = Color.FromArgb(&HFF90B2F2)
        lblRightLine.BackColor = Color.FromArgb(&HFF90B2F2)

    End Sub

    Sub SetData(ByRef standard As clsStandard)

        Dim iRate As Integer = standard.GetRightRate

        ' The file name follows standard.No; for example, No 3 loads img_standard3.png.
        picStandardNo.Image = clsCommon.GetImageFromFile(String.Format("img_standard{0}.png", standard.No))
        lblTitle.Text = standard.Title
        ' Each count is padded to width 2 and then widened to full-width, so 5 becomes a wide
        ' space plus a wide 5 and lines up with two-digit counts.
        lblResult.Text = String.Format("{0}タスク中{1}タスク正答", _
                                       StrConv(String.Format("{0,2}", standard.CaseCount), VbStrConv.Wide), _
                                       StrConv(String.Format("{0,2}", standard.RightCount), VbStrConv.Wide))

        ' Each call to SetData builds a new graph on picRate.
        Dim graph As New clsBarGraph(picRate)
        graph.BackgroundColor = Color.FromArgb(&HFFFFDEAB)
        graph.GridColor = Color.FromArgb(&HFFF89C0B)
        graph.BarTexture = clsCommon.GetImageFromFile("bg_graph_large.png")
        ' The digit images are listed in 0 to 9 order.
        graph.SetNumberImageList( _
        New Image() _
        { _
            clsCommon.GetImageFromFile("img_num0.png"), _
            clsCommon.GetImageFromFile("img_num1.png"), _
            clsCommon.GetImageFromFile("img_num2.png"), _
            clsCommon.GetImageFromFile("img_num3.png"), _
            clsCommon.GetImageFromFile("img_num4.png"), _
            clsCommon.GetImageFromFile("img_num5.png"), _
            clsCommon.GetImageFromFile("img_num6.png"), _
            clsCommon.GetImageFromFile("img_num7.png"), _
            clsCommon.GetImageFromFile("img_num8.png"), _
            clsCommon.GetImageFromFile("img_num9.png") _
        }, _
        clsCommon.GetImageFromFile("img_nump.png") _
        )
        ' The rate is drawn only after the colors, texture and digit images are set.
        graph.WriteGraph(iRate)

    End Sub

End Class
