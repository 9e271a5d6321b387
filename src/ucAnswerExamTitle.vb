''' <summary>
''' Designer-built user control that sets a fixed blue background after initialization.
''' </summary>
Public Class ucAnswerExamTitle

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.BackColor = Color.FromArgb(&H25, &H5E, &HBC)

    End Sub

End Class
