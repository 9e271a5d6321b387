''' <summary>
''' Displays a full-screen bar graph of how many exam questions have been counted out of a total.
''' The constructor sets up the graph drawn in picRate with its colours, texture and digit images,
''' then draws it empty. setExamQuantity then sets the total, and each countExamNumber call adds to
''' a running count and redraws the bar as a percentage. Resizing keeps the mark panel centred.
''' </summary>
Public Class velrovikExamProgressBar
    ''' <summary>
    ''' Draws the graph into picRate. It is created once in the constructor and reused by every
    ''' redraw.
    ''' </summary>
    Private _ProgressBar As clsBarGraph
    ''' <summary>
    ''' 現在のシリアル番号(最初はゼロ)
    ''' </summary>
    ''' <remarks></remarks>
    Private _ExamCount As Integer = 0
    ''' <summary>
    ''' カウントする問題数
    ''' </summary>
    ''' <remarks></remarks>
    Private _ExamQuantity As Integer = 0
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        Me.picRateScale.Image = clsCommon.GetImageFromFile("img_graph_scale_lerge.png")
        Me._ProgressBar = New clsBarGraph(picRate)
        Me._ProgressBar.BackgroundColor = System.Drawing.Color.FromArgb(255, 222, 171)
        Me._ProgressBar.GridColor = System.Drawing.Color.FromArgb(248, 156, 11)
        Me._ProgressBar.BarTexture = clsCommon.GetImageFromFile("bg_graph_large.png")
        ' Ten digit images in order from 0 to 9, followed by one further image passed on its own.
        Me._ProgressBar.SetNumberImageList({
                                           clsCommon.GetImageFromFile("img_num0_large.png"),
                                           clsCommon.GetImageFromFile("img_num1_large.png"),
                                           clsCommon.GetImageFromFile("img_num2_large.png"),
                                           clsCommon.GetImageFromFile("img_num3_large.png"),
                                           clsCommon.GetImageFromFile("img_num4_large.png"),
                                           clsCommon.GetImageFromFile("img_num5_large.png"),
                                           clsCommon.GetImageFromFile("img_num6_large.png"),
                                           clsCommon.GetImageFromFile("img_num7_large.png"),
                                           clsCommon.GetImageFromFile("img_num8_large.png"),
                                           clsCommon.GetImageFromFile("img_num9_large.png")},
                                             clsCommon.GetImageFromFile("img_nump_large.png"))
        ' Draws 0 so that the bar starts empty before any count arrives.
        Me._ProgressBar.WriteGraph(0)
    End Sub
    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub velrovikExamProgressBar_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        '表示位置を自動計算
        Dim rect As Rectangle = Screen.PrimaryScreen.WorkingArea
        Me.Size = New System.Drawing.Size(rect.Width, rect.Height)
        Me.Location = New Point(rect.Left, rect.Top)
    End Sub
    ''' <summary>
    ''' カウントする問題数をセットする
    ''' </summary>
    ''' <param name="examQuantity">カウントする問題数</param>
    ''' <remarks></remarks>
    Public Sub setExamQuantity(ByVal examQuantity As Integer)
        Me._ExamQuantity = examQuantity
    End Sub
    ''' <summary>
    ''' 追加する問題数をセットする
    ''' </summary>
    ''' <param name="countInt">追加する問題数をセットする</param>
    ''' <remarks></remarks>
    Public Sub countExamNumber(countInt As Integer)
        Me._ExamCount = Me._ExamCount + countInt
        ' The count is capped at the total, so the bar never passes 100: with a total of 20, a
        ' count of 18 plus 5 is held at 20.
        If Me._ExamCount > Me._ExamQuantity Then
            Me._ExamCount = Me._ExamQuantity
        End If
        ' The count is scaled to a percent of the total. For example, 7 of 20 gives 35.
        ' setExamQuantity must first be given a positive total.
        Me._ProgressBar.WriteGraph(Me._ExamCount * 100 / Me._ExamQuantity)
    End Sub

    Private Sub velrovikExamProgressBar_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Centres MarkPanel: a 1920 by 1040 form with a 400 by 200 panel places it at (760, 420).
        Me.MarkPanel.Location = New Point((Me.Width - Me.MarkPanel.Size.Width) / 2, (Me.Height - Me.MarkPanel.Size.Height) / 2)
    End Sub


End Class
