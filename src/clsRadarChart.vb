' Draws a radar chart into a PictureBox and keeps the bitmap it draws alive while the box shows
' it. The constructor loads eight standard and eight large thumbnails from the images folder.
' WriteChart builds a new bitmap, places one thumbnail beyond the end of each axis, draws the grid
' rings and spokes, and plots each percentage in rateList along its axis. _GetX and _GetY turn an
' index and a count into a point on a circle that starts at the top and runs clockwise. Both the
' grid and the data use them, so each value sits on its own axis.
Imports System.Drawing.Drawing2D


''' <summary>
''' レーダーチャートクラス
''' </summary>
''' <remarks></remarks>
Public Class clsRadarChart

    ''' <summary>
    ''' 軸
    ''' </summary>
    ''' <remarks></remarks>
    Public LineColor As Color = Color.FromArgb(255, 102, 0)
    ''' <summary>
    ''' グリッド
    ''' </summary>
    ''' <remarks></remarks>
    Public GridColor As Color = Color.FromArgb(170, 170, 170)
    ''' <summary>
    ''' 背景色
    ''' </summary>
    ''' <remarks></remarks>
    Public BackgroundColor As Color = Color.White
    ''' <summary>
    ''' 分割数
    ''' </summary>
    ''' <remarks></remarks>
    Public Grid As Integer = 5
    ''' <summary>
    ''' 半径
    ''' </summary>
    ''' <remarks></remarks>
    Public Radius As Integer = 64
    ''' <summary>
    ''' サムネイルと半径の間に設ける距離
    ''' </summary>
    ''' <remarks></remarks>
    Public ThumbnailSpan As Integer = 0
    ''' <summary>
    ''' ラージサムネイルの使用
    ''' </summary>
    ''' <remarks></remarks>
    Public IsLargeThumbnail As Boolean = False

    ''' <summary>
    ''' キャンパス
    ''' </summary>
    ''' <remarks></remarks>
    Protected _Canvas As PictureBox

    ''' <summary>
    ''' 描画済みビットマップ
    ''' </summary>
    ''' <remarks></remarks>
    Private _ChartImage As Bitmap

    ''' <summary>
    ''' 座標半径
    ''' </summary>
    ''' <remarks></remarks>
    Protected _PointRadius As Integer = 2

    ''' <summary>
    ''' サムネイル
    ''' </summary>
    ''' <remarks></remarks>
    Protected _ThumbnailImageList() As Image
    ''' <summary>
    ''' Largeサムネイル
    ''' </summary>
    ''' <remarks></remarks>
    Protected _ThumbnailLargeImageList() As Image

#Region "コンストラクタ"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal canvas As PictureBox)
        _Canvas = canvas

        ' An upper bound of 7 gives eight entries, loaded from img_standard1.png to
        ' img_standard8.png and their _large variants; a missing file leaves Nothing in its slot.
        ReDim _ThumbnailImageList(7)
        ReDim _ThumbnailLargeImageList(7)

        For i As Integer = 0 To _ThumbnailImageList.Length - 1
            _ThumbnailImageList(i) = clsCommon.GetImageFromFile(String.Format("img_standard{0}.png", i + 1))
            _ThumbnailLargeImageList(i) = clsCommon.GetImageFromFile(String.Format("img_standard{0}_large.png", i + 1))
        Next

    End Sub

#End Region

#Region "チャート描画"
    ''' <summary>
    ''' チャート描画
    ''' </summary>
    ''' <param name="rateList"></param>
    ''' <remarks></remarks>
    Public Sub WriteChart(ByVal rateList As Integer())

        ' The old bitmap is disposed only after the PictureBox points at the new one, so the box
        ' never holds a disposed image.
        Dim oldImage As Bitmap = _ChartImage
        _ChartImage = New Bitmap(_Canvas.Width, _Canvas.Height)
        _Canvas.Image = _ChartImage
        If oldImage IsNot Nothing Then oldImage.Dispose()
        Dim g As Graphics = Graphics.FromImage(_Canvas.Image)
        g.SmoothingMode = SmoothingMode.AntiAlias

        '背景色
        g.Clear(BackgroundColor)

        'グリッド
        Dim gridPen As New Pen(GridColor, 1)

        Dim linePen As New Pen(LineColor, 2)
        Dim fillPen As New Pen(LineColor, 2)

        '中心点
        Dim x0 As Integer = CInt(_Canvas.Width / 2)
        Dim y0 As Integer = CInt(_Canvas.Height / 2)

        'リストカウント
        Dim quantity As Integer = rateList.Length

        'サムネイル選定
        Dim thumbnailList As Image()
        If IsLargeThumbnail Then
            thumbnailList = _ThumbnailLargeImageList
        Else
            thumbnailList = _ThumbnailImageList
        End If

        ' Thumbnails sit on a wider circle. With Radius 64, ThumbnailSpan 0 and a first thumbnail
        ' 40 pixels wide, they sit 64 + 0 + 32 = 96 pixels from the centre. The first image's
        ' width sets this distance for all of them.
        Dim thumbnailRadius As Integer = Radius + ThumbnailSpan + CType(thumbnailList(0).Width * 0.8, Integer)
        For i As Integer = 0 To quantity - 1
            Dim x1 As Double = _GetX(thumbnailRadius, i, quantity)
            Dim y1 As Double = _GetY(thumbnailRadius, i, quantity)

            ' Axes beyond the eighth get no thumbnail.
            If thumbnailList.Length > i Then
                ' Each image is centred on its point by subtracting half its width and height.
                g.DrawImage(thumbnailList(i), CInt(Math.Ceiling(x0 + x1 - (thumbnailList(i).Width / 2))), CInt(Math.Ceiling(y0 + y1 - (thumbnailList(i).Height / 2))), thumbnailList(i).Width, thumbnailList(i).Height)
            End If
        Next

        '座標ごと
        For i As Integer = 0 To quantity - 1

            Dim x1 As Double = _GetX(Radius, i, quantity)
            Dim y1 As Double = _GetY(Radius, i, quantity)
            ' When i + 1 equals quantity, it gives the same angle as index 0, which closes each
            ' ring.
            Dim x2 As Double = _GetX(Radius, i + 1, quantity)
            Dim y2 As Double = _GetY(Radius, i + 1, quantity)

            '分割比率
            For j As Integer = 1 To Grid

                ' Ring j lies j/Grid of the way out; with Grid 5 the rings sit at 20, 40, 60, 80
                ' and 100 percent of Radius.
                g.DrawLine(gridPen, New Point(CInt(x0 + x1 * j / Grid), CInt(y0 + y1 * j / Grid)), New Point(CInt(x0 + x2 * j / Grid), CInt(y0 + y2 * j / Grid)))
            Next

            '縦軸
            g.DrawLine(gridPen, New Point(CInt(x0 + x1), CInt(y0 + y1)), New Point(CInt(x0 + x2), CInt(y0 + y2)))

            '中心点を結ぶ
            g.DrawLine(gridPen, New Point(CInt(x0 + x1), CInt(y0 + y1)), New Point(x0, y0))
        Next

        For i As Integer = 0 To quantity - 1

            Dim x1 As Double = _GetX(Radius, i, quantity)
            Dim y1 As Double = _GetY(Radius, i, quantity)
            Dim x2 As Double = _GetX(Radius, i + 1, quantity)
            Dim y2 As Double = _GetY(Radius, i + 1, quantity)

            ' A rate of 100 reaches the outer ring and 50 the middle one; values are not clamped,
            ' so a rate over 100 lands outside the grid.
            Dim v1 As Double = CType(rateList(i), Double) / 100
            ' Mod quantity joins the last value back to the first.
            Dim v2 As Double = CType(rateList(((i + 1) Mod quantity)), Double) / 100
            g.DrawLine(linePen, New Point(CInt(x0 + v1 * x1), CInt(y0 + v1 * y1)), New Point(CInt(x0 + v2 * x2), CInt(y0 + v2 * y2)))
            ' A circle of diameter 2 × _PointRadius, centred on the plotted point, marks each
            ' value.
            g.DrawEllipse(fillPen, CInt(x0 + (v1 * x1) - (_PointRadius)), CInt(y0 + (v1 * y1) - (_PointRadius)), _PointRadius * 2, _PointRadius * 2)

        Next

        gridPen.Dispose()
        linePen.Dispose()
        fillPen.Dispose()
        g.Dispose()

    End Sub

    ''' <summary>
    ''' X座標取得
    ''' </summary>
    ''' <param name="radius"></param>
    ''' <param name="index"></param>
    ''' <param name="quantity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function _GetX(ByVal radius As Double, ByVal index As Integer, ByVal quantity As Integer) As Double
        ' Subtracting π/2 starts index 0 at the top. Because screen y grows downward, rising
        ' indices go clockwise: with 4 axes, index 1 is at (radius, 0), to the right.
        Return radius * Math.Cos(Math.PI * 2 * index / quantity - Math.PI / 2)
    End Function

    ''' <summary>
    ''' Y座標取得
    ''' </summary>
    ''' <param name="radius"></param>
    ''' <param name="index"></param>
    ''' <param name="quantity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function _GetY(ByVal radius As Double, ByVal index As Integer, ByVal quantity As Integer) As Double
        ' Index 0 gives -radius, placing the first axis straight above the centre.
        Return radius * Math.Sin(Math.PI * 2 * index / quantity - Math.PI / 2)
    End Function

#End Region

End Class

''' <summary>
''' Rectangle with Double coordinates; Left and Top read and write the same X and Y fields.
''' </summary>
Class RectangleD
    Public X As Double
    Public Y As Double
    Public Width As Double
    Public Height As Double

    Public Property Left() As Double
        Get
            Return X
        End Get
        Set(ByVal Value As Double)
            X = Value
        End Set
    End Property

    Public Property Top() As Double
        Get
            Return Y
        End Get
        Set(ByVal Value As Double)
            Y = Value
        End Set
    End Property

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal width As Double, ByVal height As Double)
        Me.X = x
        Me.Y = y
        Me.Width = width
        Me.Height = height
    End Sub
End Class
