' Marks a chart task on the sheet named カード申込者数. The code looks up the sheet, requires its second
' shape to be a chart, and records three checks: the first shape is visible, the chart is a line
' chart, and the chart's second series has one of two accepted SERIES formulas. A missing sheet,
' no shapes or any exception each record False. result.IsRight turns the recorded checks into the
' returned mark.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Public Class Q5_23
    Inherits Q5Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim sheetNum, chartCount As Integer
            Dim sheet As Excel._Worksheet
            Dim chartObj As Excel.ChartObject
            Dim chart As Excel.Chart
            sheetNum = findSheetNumber("カード申込者数")
            If sheetNum > 0 Then
                ' findSheetNumber gives a 1-based position in Sheets, and any value of zero or
                ' below is treated as the sheet not existing.
                sheet = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNum), Excel._Worksheet)
                chartCount = 0
                If sheet.Shapes.Count > 0 Then
                    For cnt = 1 To sheet.Shapes.Count
                        If sheet.Shapes.Item(cnt).Type = MsoShapeType.msoChart Then
                            chartCount = chartCount + 1
                        End If
                    Next
                End If
                If sheet.Shapes.Count > 0 Then
                    ' Shapes are indexed from 1. If there is exactly one shape, Item(2) throws and
                    ' the Catch records False. If the second shape is not a chart, no check is
                    ' added in this branch.
                    If sheet.Shapes.Item(2).Type = MsoShapeType.msoChart Then
                        result.AddResult(sheet.Shapes.Item(1).Visible = MsoTriState.msoTrue)
                        chartObj = CType(sheet.Shapes.Item(2).OLEFormat.Object, Excel.ChartObject)
                        chart = chartObj.Chart
                        result.AddResult(chart.ChartType = Excel.XlChartType.xlLine)
                        ' Both formulas name label A6, categories B4:F4 and values B6:F6 with plot
                        ' order 2. The second form writes each range as the union of columns B to
                        ' E plus column F, so either form passes.
                        result.AddResult((CompFormula(CType(chart.SeriesCollection(2), Excel.Series).Formula, "=SERIES(カード申込者数!$A$6,カード申込者数!$B$4:$F$4,カード申込者数!$B$6:$F$6,2)") Or
                                          CompFormula(CType(chart.SeriesCollection(2), Excel.Series).Formula, "=SERIES(カード申込者数!$A$6,(カード申込者数!$B$4:$E$4,カード申込者数!$F$4),(カード申込者数!$B$6:$E$6,カード申込者数!$F$6),2)")))
                    End If
                Else
                    result.AddResult(False)
                End If
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try
        Return result.IsRight
    End Function


End Class
