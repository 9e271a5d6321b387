' Checks that the 担当者別集計 sheet holds exactly one chart and that the chart has the expected layout.
' A first pass over Shapes counts the chart shapes. A second pass opens the chart and checks its
' visibility, category-axis crossing and order, title, right-hand legend, both primary axes and
' the value-axis major gridlines. Any missing piece or exception adds False to the clsResult.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports VBIDE = Microsoft.Vbe.Interop

''' <summary>
''' 必須 44 担当者別集計のグラフを更新する
''' </summary>
Public Class Q1_15
    Inherits Q1Base

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult

        Try
            Dim shtNo As Integer = findSheetNumber("担当者別集計")
            If 1 <= shtNo Then
                Dim objWorkSheet As Worksheet
                Dim objWorkBook As Workbook
                objWorkBook = _Excel.App.ActiveWorkbook
                Dim cnt As Integer
                objWorkSheet = objWorkBook.Sheets(shtNo)
                cnt = 0
                ' Shapes is 1-based, so the count sets the loop bounds.
                If objWorkSheet.Shapes.Count > 0 Then
                    For i As Integer = 1 To objWorkSheet.Shapes.Count
                        If objWorkSheet.Shapes.Item(i).Type = MsoShapeType.msoChart Then
                            cnt += 1
                        End If
                    Next
                End If

                ' Zero charts or more than one chart fail as a whole with a single False.
                If objWorkSheet.Shapes.Count > 0 And cnt = 1 Then
                    For i As Integer = 1 To objWorkSheet.Shapes.Count
                        If objWorkSheet.Shapes.Item(i).Type = MsoShapeType.msoChart Then
                            ret.AddResult(objWorkSheet.Shapes.Item(i).Visible = MsoTriState.msoTrue)
                            ' The shape's OLE object is cast to a ChartObject to reach its Chart.
                            ' A shape that does not cast raises an exception, which the Catch
                            ' records.
                            Dim objChart As Chart = CType(objWorkSheet.Shapes.Item(i).OLEFormat.Object, ChartObject).Chart
                            Dim xAxis As Axis = objChart.Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary)
                            Dim yAxis As Axis = objChart.Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary)
                            ' Both the crossing at the maximum category and the reversed plot
                            ' order are required.
                            ret.AddResult(xAxis.Crosses = XlAxisCrosses.xlAxisCrossesMaximum)
                            ret.AddResult(xAxis.ReversePlotOrder = True)
                            ret.AddResult(objChart.HasTitle = True)
                            ret.AddResult(objChart.HasLegend = True)
                            ret.AddResult(objChart.Legend.Position = XlLegendPosition.xlLegendPositionRight)

                            ret.AddResult(Not IsNothing(objChart.Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary)))
                            ret.AddResult(Not IsNothing(objChart.Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary)))
                            ret.AddResult(yAxis.HasMajorGridlines = True)
                            ' The count above is already 1, so stopping at the first chart skips
                            ' no other chart.
                            Exit For
                        End If
                    Next
                Else
                    ret.AddResult(False)
                End If
            Else
                ret.AddResult(False)
            End If
        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function


End Class
