' Prints an on-screen control as an image on one A4 portrait page. PrintControl picks A4 from the
' default printer's paper sizes and captures the control into _MemoryImage through _CaptureForm
' and DrawToBitmap. It then calls Print, which raises PrintPage so that prdCtrl_PrintPage draws
' the image at 80 percent of its size. The image field is shared between these steps and is
' disposed once Print returns.
Imports System.Drawing.Printing

Public Class clsPrint
#Region "プリント出力関連"

    ''' <summary>
    ''' メモリーイメージのビットマップデータ
    ''' </summary>
    ''' <remarks></remarks>
    Private _MemoryImage As Bitmap

    ''' <summary>
    ''' 用紙サイズ
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared ReadOnly _PaperSize As PaperKind = PaperKind.A4

    ''' <summary>
    ''' 印刷時の倍率
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared ReadOnly _Power As Single = 0.8

    ''' <summary>
    ''' プリンタに接続しているか
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property IsSetPrinter() As Boolean
        Get
            Return PrinterSettings.InstalledPrinters.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' コントロールの印刷
    ''' </summary>
    ''' <param name="printControl"></param>
    ''' <remarks></remarks>
    Public Sub PrintControl(printControl As Control)
        Dim prdCtrl As New PrintDocument
        Dim findPaper As Boolean = False
        ' If the printer lists several A4 entries, the settings from the last one found are kept.
        For Each paper As PaperSize In prdCtrl.PrinterSettings.PaperSizes
            If paper.Kind = _PaperSize Then
                prdCtrl.DefaultPageSettings.PaperSize = paper

                prdCtrl.DefaultPageSettings.Landscape = False
                ' Margins are in hundredths of an inch: 20 on the left and 50 at the top. With
                ' OriginAtMargins set, drawing coordinates start at that margin corner.
                prdCtrl.DefaultPageSettings.Margins = New Margins(20, 0, 50, 0)
                prdCtrl.OriginAtMargins = True
                findPaper = True
            End If
        Next

        Try
            If findPaper Then
                _MemoryImage = _CaptureForm(printControl)
                ' DoEvents lets pending window messages run before printing begins.
                Application.DoEvents()
                AddHandler prdCtrl.PrintPage, AddressOf prdCtrl_PrintPage
                Try
                    ' The PrintPage handler never sets HasMorePages, so exactly one page is
                    ' printed.
                    prdCtrl.Print()
                Finally
                    _MemoryImage.Dispose()
                End Try
            Else
                dlgMessage.ShowDialog("用紙のサイズにA4が指定できませんでした。", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Finally
            prdCtrl.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' メモリーイメージの生成
    ''' </summary>
    ''' <param name="ctrl">キャプチャする画面のハンドル</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function _CaptureForm(ctrl As Control) As Bitmap
        Dim g As Graphics
        g = ctrl.CreateGraphics()

        Dim b As Bitmap
        ' The bitmap takes its resolution from the control's Graphics and its size from the client
        ' area.
        b = New Bitmap(ctrl.ClientRectangle.Width, ctrl.ClientRectangle.Height, g)

        DrawToBitmap(ctrl, b,
        New Rectangle(0, 0,
        ctrl.ClientRectangle.Width,
        ctrl.ClientRectangle.Height))

        g.Dispose()

        Return b
    End Function

    ''' <summary>
    ''' コントロールと子コントロールをビットマップに描画
    ''' </summary>
    ''' <remarks>Mono の DrawToBitmap はコントロール自身しか描かないため、子を奥から順に重ねて描く</remarks>
    Public Shared Sub DrawToBitmap(ctrl As Control, bitmap As Bitmap, targetBounds As Rectangle)
        ctrl.DrawToBitmap(bitmap, targetBounds)
        ' Children are drawn from the last index to the first, so index 0, the front of the
        ' z-order, ends up on top; invisible children and everything inside them are skipped.
        For index As Integer = ctrl.Controls.Count - 1 To 0 Step -1
            Dim child As Control = ctrl.Controls(index)
            If child.Visible Then
                ' Each child's rectangle is offset by its Left and Top from the parent's target
                ' rectangle, which keeps nested controls in place.
                DrawToBitmap(child, bitmap, New Rectangle(targetBounds.X + child.Left, targetBounds.Y + child.Top, child.Width, child.Height))
            End If
        Next
    End Sub

    ''' <summary>
    ''' ページ印刷
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub prdCtrl_PrintPage(sender As Object,
                                  e As PrintPageEventArgs)
        ' Drawn at (20, 80) from the margin origin; an 800 by 600 image prints as 640 by 480
        ' units.
        e.Graphics.DrawImage(_MemoryImage, 20, 80, CInt(_MemoryImage.Width * _Power), CInt(_MemoryImage.Height * _Power))
    End Sub

#End Region
End Class
