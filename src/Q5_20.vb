' Looks for the chart sheet and requires it to contain exactly one chart shape, which must be
' visible, a 3-D stacked column chart and plotted by columns.
Imports Excel = Microsoft.Office.Interop.Excel
Imports Office = Microsoft.Office.Core

Public Class Q5_20
    Inherits Q5Base

    Protected Overrides Function Mark() As Boolean
        Dim objRes As New clsResult()
        Try
            Dim shtNo As Integer = findSheetNumber("Sheet1")
            ' The code looks up 種類別 only when no Sheet1 is found. If Sheet1 exists, a failure is
            ' recorded but checking continues on Sheet1.
            If shtNo < 0 Then
                shtNo = findSheetNumber("種類別")
            Else
                objRes.AddResult(False)
            End If

            Dim ws As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(shtNo)
            Dim chartCount As Integer = 0
            ' The first pass only counts chart shapes, so the second pass can require exactly one.
            ' With zero or two charts, a single failure is recorded.
            If ws.Shapes.Count > 0 Then
                For cnt As Integer = 1 To ws.Shapes.Count
                    If ws.Shapes.Item(cnt).Type = Office.MsoShapeType.msoChart Then
                        chartCount += 1
                    End If
                Next
            End If


            If ws.Shapes.Count > 0 And chartCount = 1 Then
                For cnt As Integer = 1 To ws.Shapes.Count
                    If ws.Shapes.Item(cnt).Type = Office.MsoShapeType.msoChart Then
                        objRes.AddResult(ws.Shapes.Item(cnt).Visible = True)
                        Dim ochart As Excel.Chart
                        ' The OLEFormat object of an embedded chart shape is its ChartObject,
                        ' whose Chart exposes the type and plot direction.
                        ochart = CType(ws.Shapes.Item(cnt).OLEFormat.Object, Excel.ChartObject).Chart
                        Dim oseries As Excel.Series = ochart.SeriesCollection(1)
                        objRes.AddResult(ochart.ChartType = Excel.XlChartType.xl3DColumnStacked)
                        objRes.AddResult(ochart.PlotBy = Excel.XlRowCol.xlColumns)
                        ' Only the one chart is inspected.
                        Exit For
                    End If
                Next
            Else
                objRes.AddResult(False)
            End If

        Catch ex As Exception
            objRes.AddResult(False)
        End Try

        Return objRes.IsRight

    End Function
End Class
