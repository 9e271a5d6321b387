''' <summary>
''' Header control that shows the given category number as the title label's project caption.
''' </summary>
Public Class ucAnswerHeader

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Public Sub setData(ByVal categoryNo As Integer)
        lblTitle.Text = String.Format("プロジェクト{0}", categoryNo)
    End Sub
End Class
