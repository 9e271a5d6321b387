' Grades exercise tasks by inspecting an open Excel workbook through Office interop, each class
' overriding Mark from Q4Base and adding pass/fail checks to a clsResult whose IsRight value it
' returns. Q4_16, Q4_17 and Q4_18 find a named sheet with findSheetNumber and require exactly one
' chart shape on it. They then check, respectively, the chart's type, axis maxima and placement,
' its title link, or its value-axis title. Q4_19 first reopens a fixed workbook from a study
' folder on the desktop, then compares grade formulas in column E against accepted spellings. An
' exception inside each Try adds a False check rather than propagating.
Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports System.Drawing.Imaging

Public Class Q4_16
    Inherits Q4Base

    ''' <summary>
    ''' Checks the single chart on sheet "商品別集計" for visibility, Pareto type, no title, left and
    ''' right axis maxima, and a position spanning about B17 to H32.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim res As New clsResult
        Dim emNo As Integer = 0
        Dim emBuffer As String = ""
        Dim ws As Excel.Worksheet
        Dim sh As Integer
        Dim Axis1 As Excel.Axis
        Dim Axis2 As Excel.Axis
        Dim Axis3 As Excel.Axis
        Dim myChart As Excel.Chart
        Dim topTolerance As Double
        Dim leftTolerance As Double
        Dim bottomTolerance As Double
        Dim rightTolerance As Double
        Dim shape As Excel.Shape

        Try

            ' Only a positive sheet number counts as found; otherwise one False is recorded and
            ' nothing else is inspected.
            emNo = findSheetNumber("商品別集計")
            If emNo > 0 Then
                ws = CType(_Excel.App.ActiveWorkbook.Sheets(emNo), Excel.Worksheet)
                'ベースとなるシートに貼り付けられているグラフが1つであることを確認する。
                emNo = 0
                ' emNo is reset and reused as the chart counter, so the sheet number is lost after
                ' this point; ws already holds the sheet.
                If ws.Shapes.Count > 0 Then
                    For sh = 1 To ws.Shapes.Count
                        If ws.Shapes.Item(sh).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                            emNo = emNo + 1
                        End If
                    Next

                End If

                ' Zero charts or two or more both fall to the single False in the Else branch;
                ' emNo = 1 already implies the shape count is above zero.
                If ws.Shapes.Count > 0 And emNo = 1 Then
                    For sh = 1 To ws.Shapes.Count
                        If ws.Shapes.Item(sh).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                            res.AddResult(ws.Shapes.Item(sh).Visible = MsoTriState.msoTrue)
                            ' The chart is read through ChartObjects(1) rather than from shape sh,
                            ' relying on the check above that the sheet holds exactly one chart.
                            myChart = CType(ws.ChartObjects(1), Excel.ChartObject).Chart

                            '商品別集計データから作成されたグラフの種類が正しい。
                            res.AddResult(myChart.ChartType = Excel.XlChartType.xlPareto)

                            '3.   商品別集計データから作成されたグラフにグラフタイトルが設定されていない。
                            res.AddResult(Not myChart.HasTitle)

                            Axis1 = CType(myChart.Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary), Excel.Axis)
                            ' The primary value axis is the left scale and the secondary value
                            ' axis is the right, percentage scale. If the chart has no secondary
                            ' value axis, the Axes call raises an error and the Catch records
                            ' False.
                            Axis2 = CType(myChart.Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary), Excel.Axis)
                            Axis3 = CType(myChart.Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlSecondary), Excel.Axis)

                            '4.   左目盛線の最大値が9000万に設定されている。
                            res.AddResult(Axis2.MaximumScale = 90000000)


                            '5.   右目盛線の最大値が100％に設定されている。
                            res.AddResult(Axis3.MaximumScale = 1)


                            '6.   グラフのサイズや配置が適切である。
                            topTolerance = CDbl(ws.Range("B16").Height) / 2
                            ' Each tolerance is half the height or width of a neighbouring cell.
                            ' For example, a 15-point row B16 gives topTolerance 7.5, so the
                            ' chart's top must lie within 7.5 points of B17's top.
                            leftTolerance = CDbl(ws.Range("A17").Width) / 2
                            bottomTolerance = CDbl(ws.Range("H33").Height) / 2
                            rightTolerance = CDbl(ws.Range("I32").Width) / 2

                            ' The placement checks use the chart shape found by this loop, not the
                            ' ChartObjects(1) route used for the chart properties.
                            shape = ws.Shapes.Item(sh)

                            '6.   グラフのサイズや配置が適切である。
                            res.AddResult(shape.Top >= CDbl(ws.Range("B17").Top) - topTolerance)
                            res.AddResult(shape.Top <= CDbl(ws.Range("B17").Top) + topTolerance)
                            res.AddResult(shape.Left >= CDbl(ws.Range("B17").Left) - leftTolerance)
                            res.AddResult(shape.Left <= CDbl(ws.Range("B17").Left) + leftTolerance)
                            ' Bottom and right edges are compared with the far edges of H32,
                            ' computed as Top+Height and Left+Width. If H32 has Top 480 and Height
                            ' 15 and H33 is 15 high, the chart bottom must fall between 487.5 and
                            ' 502.5.
                            res.AddResult(shape.Top + shape.Height >= CDbl(ws.Range("H32").Top) + CDbl(ws.Range("H32").Height) - bottomTolerance)
                            res.AddResult(shape.Top + shape.Height <= CDbl(ws.Range("H32").Top) + CDbl(ws.Range("H32").Height) + bottomTolerance)
                            res.AddResult(shape.Left + shape.Width >= CDbl(ws.Range("H32").Left) + CDbl(ws.Range("H32").Width) - rightTolerance)
                            res.AddResult(shape.Left + shape.Width <= CDbl(ws.Range("H32").Left) + CDbl(ws.Range("H32").Width) + rightTolerance)

                            ' Leaving after the first chart shape keeps each check from being
                            ' added more than once.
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
            res.AddResult(False)
        Finally
            'テンポラリファイルを消す
            DeleteExcelXML(emBuffer)
        End Try
        ' The verdict is whatever clsResult derives from all recorded checks, including any False
        ' added by the Catch.
        Return res.IsRight
    End Function
End Class


Public Class Q4_17
    Inherits Q4Base

    ''' <summary>
    ''' Checks that the single chart on sheet "地区別集計" is visible and that its title is linked to
    ''' cell B1 of that sheet.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim res As New clsResult
        Dim sheetNo As Integer 'as Integer
        Dim chartCount As Integer = 0
        Dim ws As Excel.Worksheet
        Dim sh As Integer
        Dim myChart As Excel.Chart
        Try

            sheetNo = findSheetNumber("地区別集計")
            If sheetNo > 0 Then
                ws = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNo), Excel.Worksheet)
                'ベースとなるシートに貼り付けられているグラフが1つであることを確認する。
                chartCount = 0
                If ws.Shapes.Count > 0 Then
                    For sh = 1 To ws.Shapes.Count
                        If ws.Shapes.Item(sh).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                            chartCount = chartCount + 1
                        End If
                    Next

                End If

                ' As in Q4_16, anything other than exactly one chart shape records one False.
                If ws.Shapes.Count > 0 And chartCount = 1 Then
                    ' This loop has no Exit For, but the count check guarantees the chart branch
                    ' runs exactly once.
                    For sh = 1 To ws.Shapes.Count
                        If ws.Shapes.Item(sh).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                            res.AddResult(ws.Shapes.Item(sh).Visible = MsoTriState.msoTrue)
                            ' The chart comes from the shape's OLEFormat.Object cast to
                            ' ChartObject. A chart without a title makes the ChartTitle access
                            ' raise, which the Catch turns into False.
                            myChart = CType(ws.Shapes.Item(sh).OLEFormat.Object, Excel.ChartObject).Chart
                            '「グラフタイトル」テキストボックスに「=地区別集計!$B$1」へのリンクが追加されている。
                            res.AddResult(myChart.ChartTitle.Formula = "=地区別集計!$B$1")
                        End If
                    Next
                Else
                    res.AddResult(False)
                End If


            Else
                res.AddResult(False)
            End If
        Catch ex As Exception
            res.AddResult(False)
        End Try
        Return res.IsRight
    End Function
End Class


Public Class Q4_18
    Inherits Q4Base

    ''' <summary>
    ''' Checks that the primary value axis of the single chart on "地区別集計" has a horizontal title
    ''' "千円" placed near the chart's top-left corner.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim res As New clsResult
        Dim sheetNo As Integer 'as Integer
        Dim chartCount As Integer = 0
        Dim ws As Excel.Worksheet
        Dim sh As Integer
        Dim Axis As Excel.Axis
        Dim myChart As Excel.Chart
        Try

            sheetNo = findSheetNumber("地区別集計")
            If sheetNo > 0 Then
                ws = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNo), Excel.Worksheet)
                'ベースとなるシートに貼り付けられているグラフが1つであることを確認する。
                chartCount = 0
                If ws.Shapes.Count > 0 Then
                    For sh = 1 To ws.Shapes.Count
                        If ws.Shapes.Item(sh).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                            chartCount = chartCount + 1
                        End If
                    Next

                End If


                If ws.Shapes.Count > 0 And chartCount = 1 Then
                    For sh = 1 To ws.Shapes.Count
                        If ws.Shapes.Item(sh).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                            res.AddResult(ws.Shapes.Item(sh).Visible = MsoTriState.msoTrue)

                            myChart = CType(ws.Shapes.Item(sh).OLEFormat.Object, Excel.ChartObject).Chart
                            ' Only the primary value axis is inspected; the category and secondary
                            ' axes are ignored.
                            Axis = CType(myChart.Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary), Excel.Axis)

                            ' A Nothing axis records False here. An axis lookup that raises
                            ' instead reaches the Catch, which also records False. A missing
                            ' AxisTitle likewise raises on the checks below.
                            If Not IsNothing(Axis) Then
                                '4.   目盛線のタイトル「千円」が追加されている。

                                res.AddResult(Axis.AxisTitle.Characters.Text = "千円")

                                '5.   目盛線のタイトルの文字列の方向が設定されている。

                                res.AddResult(CInt(Axis.AxisTitle.Orientation) = Excel.XlOrientation.xlHorizontal)


                                '6.   目盛線のタイトルの配置が適切である。

                                res.AddResult(Axis.AxisTitle.Left <= 58)
                                ' Left and Top are limits in points measured within the chart, so
                                ' any title at or left of 58 and at or above 28 passes; there is
                                ' no lower bound.
                                res.AddResult(Axis.AxisTitle.Top <= 28)


                            Else

                                res.AddResult(False)


                            End If

                        End If
                    Next
                Else
                    res.AddResult(False)
                End If


            Else
                res.AddResult(False)
            End If
        Catch ex As Exception
            res.AddResult(False)
        End Try
        Return res.IsRight
    End Function
End Class
Public Class Q4_19
    Inherits Q4Base

    ''' <summary>
    ''' Reopens the task workbook from disk and checks the grading formulas in E4:E25 of sheet
    ''' "評価ポイント".
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim filePath As String
        Dim res As New clsResult
        ' The folder is built under the current user's desktop from two names held in clsMos.
        Dim studyFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        filePath = IO.Path.Combine(studyFolder, "mogi4-kadai4.xlsx")
        Dim sheetNo As Integer 'as Integer

        ' The close and open happen before the Try, so a failure to open the file propagates from
        ' Mark instead of becoming a False check.
        _App.CloseFile()
        _App.OpenFile(filePath)
        Try
            'ブック名称を確認
            res.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi4-kadai4.xlsx")

            sheetNo = findSheetNumber("評価ポイント")
            If sheetNo > 0 Then
                Dim wb As Excel.Workbook
                Dim ws As Excel.Worksheet
                wb = _Excel.App.ActiveWorkbook
                ws = CType(wb.Sheets(sheetNo), Excel.Worksheet)
                ' Each of the 22 rows adds one check that passes if the cell's formula matches any
                ' listed variant. For row 4, the first variant is
                ' =IF(H4>=7,"A",IF(H4>=4,"B","C")). Variants allow an absolute $H column, half- or
                ' full-width grade letters, and reversed comparisons such as 7<=H4. The reversed
                ' forms only accept all half-width or all full-width letters.
                For i As Long = 4 To 25
                    res.AddResult(CompFormula(ws.Range("E" & i).Formula, "=IF(H" & i & ">=7,""A"",IF(H" & i & ">=4,""B"",""C""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF($H" & i & ">=7,""A"",IF($H" & i & ">=4,""B"",""C""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF(H" & i & ">=7,""Ａ"",IF(H" & i & ">=4,""B"",""C""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF($H" & i & ">=7,""Ａ"",IF($H" & i & ">=4,""B"",""C""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF(H" & i & ">=7,""A"",IF(H" & i & ">=4,""Ｂ"",""C""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF($H" & i & ">=7,""A"",IF($H" & i & ">=4,""Ｂ"",""C""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF(H" & i & ">=7,""A"",IF(H" & i & ">=4,""B"",""Ｃ""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF($H" & i & ">=7,""A"",IF($H" & i & ">=4,""B"",""Ｃ""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF(H" & i & ">=7,""Ａ"",IF(H" & i & ">=4,""Ｂ"",""C""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF($H" & i & ">=7,""Ａ"",IF($H" & i & ">=4,""Ｂ"",""C""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF(H" & i & ">=7,""Ａ"",IF(H" & i & ">=4,""B"",""Ｃ""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF($H" & i & ">=7,""Ａ"",IF($H" & i & ">=4,""B"",""Ｃ""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF(H" & i & ">=7,""A"",IF(H" & i & ">=4,""Ｂ"",""Ｃ""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF($H" & i & ">=7,""A"",IF($H" & i & ">=4,""Ｂ"",""Ｃ""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF(H" & i & ">=7,""Ａ"",IF(H" & i & ">=4,""Ｂ"",""Ｃ""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF($H" & i & ">=7,""Ａ"",IF($H" & i & ">=4,""Ｂ"",""Ｃ""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF(7<=H" & i & ",""A"",IF(4<=H" & i & ",""B"",""C""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF(7<=$H" & i & ",""A"",IF(4<=$H" & i & ",""B"",""C""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF(7<=H" & i & ",""Ａ"",IF(4<=H" & i & ",""Ｂ"",""Ｃ""))") Or
                                  CompFormula(ws.Range("E" & i).Formula, "=IF(7<=$H" & i & ",""Ａ"",IF(4<=$H" & i & ",""Ｂ"",""Ｃ""))"))
                Next
                ' Row 26 must not hold an =IF formula, so filling the formula one row past the
                ' table fails the task.
                res.AddResult(Not BeginWith(ws.Range("E26").Formula, "=IF"))
            Else
                res.AddResult(False)
            End If


        Catch ex As Exception
            res.AddResult(False)
        End Try
        Return res.IsRight
    End Function
End Class
