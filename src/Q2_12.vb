' Marks the charts on 年間集計. Each embedded chart shape must be visible and hold two series plotted
' by rows, and each series must show five data labels centred on its points. Shapes that are not
' charts add no result. Every chart found is checked, so a second chart must pass too.
Imports Microsoft.Office.Interop

Public Class Q2_12
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult
        Dim j As Integer
        Try
            Dim sheetNum As Integer = findSheetNumber("年間集計")
            If sheetNum > 0 Then
                Dim wb As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel.Worksheet = wb.Sheets(sheetNum)
                ' A sheet with no shapes records a failure; a sheet whose shapes include no chart
                ' records nothing from the loop.
                If sheet.Shapes.Count > 0 Then
                    For j = 1 To sheet.Shapes.Count
                        If (sheet.Shapes.Item(j).Type = Microsoft.Office.Core.MsoShapeType.msoChart) Then
                            ret.AddResult(sheet.Shapes.Item(j).Visible = True)
                            ' A chart shape's OLE object is its ChartObject, whose Chart holds the
                            ' series.
                            Dim chart As Excel.Chart = DirectCast(sheet.Shapes.Item(j).OLEFormat.Object, Excel.ChartObject).Chart
                            With chart
                                Dim chartSeries As Excel.SeriesCollection = .SeriesCollection()
                                ret.AddResult(chartSeries.Count = 2)

                                For Each objSeries As Excel.Series In chartSeries
                                    With objSeries
                                        Dim labels As Excel.DataLabels = .DataLabels

                                        ' PlotBy belongs to the chart, so this same check is
                                        ' recorded once per series, twice when there are two.
                                        ret.AddResult(chart.PlotBy = Excel.XlRowCol.xlRows)
                                        If (.HasDataLabels) Then
                                            ret.AddResult(labels.Position = Excel.XlDataLabelPosition.xlLabelPositionCenter)
                                            ' Each series must carry exactly five labels.
                                            ret.AddResult(labels.Count = 5)
                                        Else
                                            ' A series without labels adds one failure in place of
                                            ' the two label checks.
                                            ret.AddResult(False)
                                        End If
                                    End With
                                Next

                            End With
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
