' Marks the chart task on the 試験分析 sheet. The sheet must hold exactly one chart shape, and that
' chart is then checked for visibility, legend layout and placement over the cells from C7 to H18.
' Each check goes into a clsResult, whose IsRight gives the returned mark. A missing sheet, a
' chart count other than one, or any exception records False instead.
Imports Excel = Microsoft.Office.Interop.Excel
Imports Office = Microsoft.Office.Core

Public Class Q3_22
    Inherits Q3Base

    Protected Overrides Function Mark() As Boolean

        Dim res As New clsResult

        Try

            Dim targetSheet As Integer
            targetSheet = Me.findSheetNumber("試験分析")

            If targetSheet > 0 Then

                Dim targetBook As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim targetWorksheet As Excel._Worksheet = targetBook.Sheets(targetSheet)

                Dim i As Integer
                Dim ChartCount As Integer = 0

                'チャートが１個だけあることの確認
                If targetWorksheet.Shapes.Count > 0 Then
                    ' Shapes also holds pictures and other drawings, so only msoChart shapes are
                    ' counted, and the next check needs exactly one.
                    For i = 1 To targetWorksheet.Shapes.Count
                        If targetWorksheet.Shapes.Item(i).Type = Office.MsoShapeType.msoChart Then
                            ChartCount += 1
                        End If
                    Next
                End If

                If targetWorksheet.Shapes.Count > 0 And ChartCount = 1 Then

                    For i = 1 To targetWorksheet.Shapes.Count
                        If targetWorksheet.Shapes.Item(i).Type = Office.MsoShapeType.msoChart Then

                            ' A hidden chart fails this result, but the checks below still run.
                            res.AddResult(targetWorksheet.Shapes.Item(i).Visible = Office.MsoTriState.msoTrue)

                            Dim objChartObject As Excel.ChartObject
                            Dim objChart As Excel.Chart

                            ' The shape's OLEFormat object is read as a ChartObject so that its
                            ' Chart, with legend and plot area, can be reached.
                            objChartObject = targetWorksheet.Shapes.Item(i).OLEFormat.Object

                            objChart = objChartObject.Chart

                            ' Without a legend, the three legend and plot-area checks are replaced
                            ' by a single False.
                            If objChart.HasLegend = True Then

                                res.AddResult(objChart.Legend.IncludeInLayout = True)
                                res.AddResult(objChart.Legend.Position = Excel.XlLegendPosition.xlLegendPositionRight)
                                res.AddResult(objChart.PlotArea.Position = Excel.XlChartElementPosition.xlChartElementPositionAutomatic)
                            Else
                                res.AddResult(False)
                            End If

                            'チャートの座標やサイズを見る
                            Dim ErrorLimitTop As Double = targetWorksheet.Range("C6").Height * 2 / 3
                            Dim ErrorLimitLeft As Double = targetWorksheet.Range("B7").Width * 2 / 3
                            Dim ErrorLimitBottom As Double = targetWorksheet.Range("I19").Height * 2 / 3
                            Dim ErrorLimitRight As Double = targetWorksheet.Range("J18").Width * 2 / 3

                            Dim MyDrawingObject As Excel.Shape = targetWorksheet.Shapes.Item(i)

                            ' Each edge may sit up to two thirds of a neighbouring cell's size
                            ' from its target. For example, if C6 is 15 points high the tolerance
                            ' is 10, so a top edge between C7.Top - 10 and C7.Top + 10 passes.
                            res.AddResult(MyDrawingObject.Top >= targetWorksheet.Range("C7").Top - ErrorLimitTop)
                            res.AddResult(MyDrawingObject.Top <= targetWorksheet.Range("C7").Top + ErrorLimitTop)

                            ' The bottom edge, Top plus Height, is compared with the bottom of
                            ' H18, using the height of I19 for the tolerance.
                            res.AddResult(MyDrawingObject.Top + MyDrawingObject.Height >= targetWorksheet.Range("H18").Top + targetWorksheet.Range("H18").Height - ErrorLimitBottom)
                            res.AddResult(MyDrawingObject.Top + MyDrawingObject.Height <= targetWorksheet.Range("H18").Top + targetWorksheet.Range("H18").Height + ErrorLimitBottom)

                            ' The right edge, Left plus Width, is compared with the right side of
                            ' H18, using the width of J18 for the tolerance.
                            res.AddResult(MyDrawingObject.Left + MyDrawingObject.Width >= targetWorksheet.Range("H18").Left + targetWorksheet.Range("H18").Width - ErrorLimitRight)
                            res.AddResult(MyDrawingObject.Left + MyDrawingObject.Width <= targetWorksheet.Range("H18").Left + targetWorksheet.Range("H18").Width + ErrorLimitRight)

                            ' Only one chart exists at this point, so the loop stops after
                            ' checking it.
                            Exit For

                        End If
                    Next

                Else
                    res.AddResult(False)
                End If

            Else
                res.AddResult(False)
            End If

        Catch ex As Exception
            ' Any exception raised while reading the workbook ends the remaining checks and
            ' records False.
            res.AddResult(False)
        End Try

        Return res.IsRight

    End Function

End Class
