' Shared base for the Q4 exercises that hooks into the workbook lifecycle of clsExcelQuest.
' BeforeOpen calls Escape(True) on the typed-URL helper held in the field, and AfterClose calls
' Restore on that same instance, so the two hooks work as a pair. After loading, it finds a chart
' on the first sheet and gives the data labels of six of its series one number format.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Public Class Q4Base : Inherits clsExcelQuest
    ' 実行前にIEの入力アシストを無効にする。
    Private _TmpInternetExplorerTypedUrls As New clsOfficeQuest.InternetExplorerTypedURLs
    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        _TmpInternetExplorerTypedUrls.Escape(True)
    End Sub

    ''' <summary>
    '''  Load後に行う処理
    ''' </summary>
    Public Overrides Sub AfterLoad(Optional ByVal isRestore As Boolean = False)
        ' The base processing runs first, with isRestore forced to False whatever value the caller
        ' passed.
        MyBase.AfterLoad(False)

        Dim ws As Excel.Worksheet = CType(_Excel.App.ActiveWorkbook.Sheets(1), Microsoft.Office.Interop.Excel.Worksheet)
        Dim chartIndex As Integer = 0
        ' Shape indexes are 1-based; if the sheet holds several charts, the last one wins because
        ' chartIndex is overwritten on each match.
        For i As Integer = 1 To ws.Shapes.Count
            If ws.Shapes.Item(i).Type = MsoShapeType.msoChart Then
                chartIndex = i
            End If
        Next
        ' Zero means no chart shape was found, so formatting is skipped. Series 1 to 6 are fetched
        ' by fixed index, so a chart with fewer series makes SeriesCollection throw out of
        ' AfterLoad.
        If chartIndex > 0 Then
            With CType(ws.Shapes.Item(chartIndex).OLEFormat.Object, Excel.ChartObject).Chart
                Dim series1 As Excel.Series = .SeriesCollection(1)
                Dim lbl1 As Excel.DataLabels = series1.DataLabels()
                Dim series2 As Excel.Series = .SeriesCollection(2)
                Dim lbl2 As Excel.DataLabels = series2.DataLabels()
                Dim series3 As Excel.Series = .SeriesCollection(3)
                Dim lbl3 As Excel.DataLabels = series3.DataLabels()
                Dim series4 As Excel.Series = .SeriesCollection(4)
                Dim lbl4 As Excel.DataLabels = series4.DataLabels()
                Dim series5 As Excel.Series = .SeriesCollection(5)
                Dim lbl5 As Excel.DataLabels = series5.DataLabels()
                Dim series6 As Excel.Series = .SeriesCollection(6)
                Dim lbl6 As Excel.DataLabels = series6.DataLabels()

                ' The format shows one decimal with thousands separators and puts negatives in red
                ' parentheses, e.g. -1234.5 shows as (1,234.5) and 1234.5 as 1,234.5 with a
                ' trailing pad.
                lbl1.NumberFormat = "#,##0.0_);[Red](#,##0.0)"
                lbl2.NumberFormat = "#,##0.0_);[Red](#,##0.0)"
                lbl3.NumberFormat = "#,##0.0_);[Red](#,##0.0)"
                lbl4.NumberFormat = "#,##0.0_);[Red](#,##0.0)"
                lbl5.NumberFormat = "#,##0.0_);[Red](#,##0.0)"
                lbl6.NumberFormat = "#,##0.0_);[Red](#,##0.0)"
            End With
        End If

    End Sub

    Public Overrides Sub AfterClose()
        _TmpInternetExplorerTypedUrls.Restore()
    End Sub
End Class
