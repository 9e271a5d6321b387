''' <summary>
''' 棒グラフクラス（正答率バー）
''' </summary>
''' <remarks></remarks>
Public Class clsBarGraph

    ''' <summary>
    ''' 背景色
    ''' </summary>
    ''' <remarks></remarks>
    Public BackgroundColor As Color = Color.White
    ''' <summary>
    ''' グリッド
    ''' </summary>
    ''' <remarks></remarks>
    Public GridColor As Color = Color.FromArgb(170, 170, 170)
    ''' <summary>
    ''' バーのテクスチャ（無い場合はグリッドの色で塗る）
    ''' </summary>
    ''' <remarks></remarks>
    Public BarTexture As Image = Nothing
    ''' <summary>
    ''' 分割数
    ''' </summary>
    ''' <remarks></remarks>
    Public Grid As Integer = 10

    ''' <summary>
    ''' キャンパス
    ''' </summary>
    ''' <remarks></remarks>
    Protected _Canvas As PictureBox
    ''' <summary>
    ''' 数字イメージ（0～9）とパーセント記号
    ''' </summary>
    ''' <remarks></remarks>
    Protected _NumberImageList() As Image
    ''' <summary>
    ''' Drawn after the digit images. If this is Nothing, the text fallback in _GetNumberImage is
    ''' used instead.
    ''' </summary>
    Protected _PercentImage As Image

#Region "コンストラクタ"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal canvas As PictureBox)
        ' Only the reference is kept. WriteGraph reads the canvas's current Width and Height on
        ' every call.
        _Canvas = canvas
    End Sub

#End Region

    ''' <summary>
    ''' 数字イメージの設定：numberImageList(n) が数字 n を表す
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetNumberImageList(ByVal numberImageList As Image(), ByVal percentImage As Image)
        ' Entry n is looked up by digit value. Entries 0 to 9 must exist for every digit that can
        ' appear, and a Nothing entry for a digit in use switches the number to text.
        _NumberImageList = numberImageList
        _PercentImage = percentImage
    End Sub

#Region "グラフ描画"
    ''' <summary>
    ''' グラフ描画：rate（0～100 %）の長さのバーと、その右に数字を描く
    ''' </summary>
    ''' <param name="rate"></param>
    ''' <remarks></remarks>
    Public Sub WriteGraph(ByVal rate As Integer)
        ' Clamping, for example 130 to 100 or -5 to 0, keeps out a minus sign that _GetNumberImage
        ' could not index. It also limits the number to three digits.
        rate = Math.Max(0, Math.Min(100, rate))

        ' A new bitmap of the canvas size is made on every call.
        _Canvas.Image = New Bitmap(_Canvas.Width, _Canvas.Height)
        Dim g As Graphics = Graphics.FromImage(_Canvas.Image)

        '背景色
        g.Clear(BackgroundColor)

        ' The number takes the right part of the canvas, the bar area the rest.
        Dim numberImage As Bitmap = _GetNumberImage(rate)
        ' Four pixels separate the bar area from the number. For example, a 200-wide canvas and a
        ' 40-wide number give 156.
        Dim barAreaWidth As Integer = _Canvas.Width - numberImage.Width - 4
        Dim barHeight As Integer = _Canvas.Height

        'グリッド
        Dim gridPen As New Pen(GridColor, 1)
        For i As Integer = 0 To Grid
            ' Grid + 1 lines span 0 to barAreaWidth - 1. With 156 and Grid 10, i = 5 gives
            ' CInt(77.5), which is 78, since CInt rounds half to even. Grid must be above zero.
            Dim x As Integer = CInt((barAreaWidth - 1) * i / Grid)
            g.DrawLine(gridPen, x, 0, x, barHeight - 1)
        Next

        'バー
        Dim barWidth As Integer = CInt(barAreaWidth * rate / 100)
        ' The bar width is barAreaWidth * rate / 100, so rate 73 on 156 gives 113.88, which rounds
        ' to 114. A rate of 0 skips the fill.
        If barWidth > 0 Then
            Dim barBrush As Brush
            If IsNothing(BarTexture) Then
                barBrush = New SolidBrush(GridColor)
            Else
                ' The texture is tiled from the bitmap's origin across the bar.
                barBrush = New TextureBrush(BarTexture)
            End If
            g.FillRectangle(barBrush, 0, 0, barWidth, barHeight)
            barBrush.Dispose()
        End If

        '数字
        g.DrawImage(numberImage, _Canvas.Width - numberImage.Width, CInt((barHeight - numberImage.Height) / 2), numberImage.Width, numberImage.Height)

        ' The number bitmap is created per call by _GetNumberImage and is released here after
        ' drawing.
        numberImage.Dispose()
        gridPen.Dispose()
        g.Dispose()
        _Canvas.Refresh()
    End Sub

    ''' <summary>
    ''' 数字イメージの作成：数字イメージが揃っていない場合は文字で描く
    ''' </summary>
    ''' <remarks></remarks>
    Private Function _GetNumberImage(ByVal rate As Integer) As Bitmap
        Dim digits As String = rate.ToString()
        Dim images As New List(Of Image)
        For Each digit As Char In digits
            ' OrElse stops the index from being evaluated when no list has been set.
            If IsNothing(_NumberImageList) OrElse IsNothing(_NumberImageList(AscW(digit) - AscW("0"c))) Then
                ' Nothing marks that the text fallback is needed.
                images = Nothing
                Exit For
            End If
            images.Add(_NumberImageList(AscW(digit) - AscW("0"c)))
        Next
        If Not IsNothing(images) And Not IsNothing(_PercentImage) Then
            images.Add(_PercentImage)
            ' The width is the sum and the height the maximum. For example, two 12-wide digits and
            ' a 16-wide percent sign give 40.
            Dim result As New Bitmap(images.Sum(Function(img) img.Width), images.Max(Function(img) img.Height))
            Using g As Graphics = Graphics.FromImage(result)
                Dim x As Integer = 0
                For Each img As Image In images
                    ' Images are placed left to right and top-aligned, so shorter images sit at
                    ' the top.
                    g.DrawImage(img, x, 0, img.Width, img.Height)
                    x += img.Width
                Next
            End Using
            Return result
        End If

        ' The fallback renders, for example, "73%" in the default control font.
        Dim text As String = digits & "%"
        Dim font As Font = Control.DefaultFont
        Dim size As Size = TextRenderer.MeasureText(text, font)
        Dim textImage As New Bitmap(size.Width, size.Height)
        Using g As Graphics = Graphics.FromImage(textImage)
            g.DrawString(text, font, Brushes.Black, 0, 0)
        End Using
        ' The caller owns and disposes this bitmap.
        Return textImage
    End Function

#End Region

End Class
