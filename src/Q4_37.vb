' Grades the chart on the 団体総合 sheet: it counts chart shapes and demands exactly one, then checks
' that chart's visibility, clustered-column type, data series and placement. Placement allows half
' a cell's height or width around A12 and L25, so a chart dragged roughly onto that range still
' passes.
Imports Microsoft.Office.Interop
Public Class Q4_37
    Inherits Q4Base

    Protected Overrides Function Mark() As Boolean

        Dim result As New clsResult()
        Try

            ' A non-positive number is treated as a missing sheet and fails.
            Dim sheetNumber As Integer = findSheetNumber("団体総合")
            If 0 < sheetNumber Then

                Dim targetSheet As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(sheetNumber)

                ' Counting first makes a sheet with no chart, or with several charts, fail as a
                ' whole rather than grading each chart.
                Dim chartCounter As Integer = 0
                'チャートオブジェクトの数を数える
                If 0 < targetSheet.Shapes.Count Then
                    For cnt = 1 To targetSheet.Shapes.Count
                        'チャートオブジェクト
                        If targetSheet.Shapes.Item(cnt).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                            chartCounter += 1
                        End If
                    Next
                End If
                'チャートオブジェクトか
                If 0 < targetSheet.Shapes.Count And chartCounter = 1 Then
                    For cnt = 1 To targetSheet.Shapes.Count
                        'チャートオブジェクト
                        If targetSheet.Shapes.Item(cnt).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                            'ディスプレイされているか
                            result.AddResult(targetSheet.Shapes.Item(cnt).Visible = Microsoft.Office.Core.MsoTriState.msoTrue)
                            'グラフ
                            Dim targetChart As Excel.Chart = CType(targetSheet.Shapes.Item(cnt).OLEFormat.Object, Excel.ChartObject).Chart
                            result.AddResult(targetChart.ChartType = Excel.XlChartType.xlColumnClustered)
                            ' Series formula and position are checked only when the chart
                            ' plots by rows. A chart plotted by columns fails.
                            If targetChart.PlotBy = Excel.XlRowCol.xlRows Then
                                ' The expected SERIES formula names B4 as the series name, C3:H3
                                ' as categories, C4:H4 as values and plot order 1; CompFormula
                                ' does the comparison.
                                result.AddResult(clsExcelQuest.CompFormula(
                                     CType(targetChart.SeriesCollection(1), Excel.Series).Formula,
                                     "=SERIES(団体総合!$B$4,団体総合!$C$3:$H$3,団体総合!$C$4:$H$4,1)"))
                                '基準とするセルの高さ、幅、位置はテンプレート生成時点のもの
                                Dim halfHeightUnit = CDbl(targetSheet.Range("A11").Height) / 2
                                ' Tolerances come from A11's height for the top edge, L26's height
                                ' for the bottom edge and M25's width for the right edge.
                                Dim halfHeightLast = CDbl(targetSheet.Range("L26").Height) / 2
                                Dim halfWidthLast = CDbl(targetSheet.Range("M25").Width) / 2

                                With targetSheet.Shapes.Item(cnt)
                                    'A12のTop
                                    result.AddResult(.Top >= CDbl(targetSheet.Range("A12").Top) - halfHeightUnit)
                                    result.AddResult(.Top <= CDbl(targetSheet.Range("A12").Top) + halfHeightUnit)
                                    ' The chart's bottom edge is compared with L25's bottom, and
                                    ' its right edge with L25's right; the left edge is not
                                    ' checked.
                                    result.AddResult(.Top + .Height >= CDbl(targetSheet.Range("L25").Top) + CDbl(targetSheet.Range("L25").Height) - halfHeightLast)
                                    result.AddResult(.Top + .Height <= CDbl(targetSheet.Range("L25").Top) + CDbl(targetSheet.Range("L25").Height) + halfHeightLast)
                                    result.AddResult(.Left + .Width >= CDbl(targetSheet.Range("L25").Left) + CDbl(targetSheet.Range("L25").Width) - halfWidthLast)
                                    result.AddResult(.Left + .Width <= CDbl(targetSheet.Range("L25").Left) + CDbl(targetSheet.Range("L25").Width) + halfWidthLast)

                                End With

                            Else
                                result.AddResult(False)
                            End If

                        End If
                    Next
                Else
                    ' Reached when the sheet has no shapes or the chart count is not exactly one.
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
