' Marks a Pareto chart on the sheet 1～3月号. Exactly one chart may exist among the sheet's shapes.
' It must be visible, be a Pareto chart with no title and ChartColor 15, and have fixed maximums
' on its primary and secondary value axes. Its edges must also fall near the top-left of A17 and
' the bottom-right of I28. Partway through, WriteExcelXML writes the workbook's XML to a folder
' and the chartEx1.xml part is loaded. The Finally block always passes that folder to
' DeleteExcelXML, even on an early return or an exception.
Imports Microsoft.Office.Interop
Imports System.Xml
Imports Microsoft.Office.Core

Public Class Q5_29
    Inherits Q5Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        ' The folder variable is declared outside the Try, so the Finally block can reach it on
        ' every path, including ones where no XML was written.
        Dim xmlFolder As String = ""

        Try
            Dim sheetNum As Integer
            sheetNum = findSheetNumber("1～3月号")
            If sheetNum > 0 Then

                Dim book As Excel.Workbook
                Dim sheet As Excel._Worksheet
                Dim chartCount As Integer
                Dim chartObj As Excel.ChartObject
                Dim chart As Excel.Chart
                Dim axisPrimary As Excel.Axis
                Dim axisSub1, axisSub2 As Excel.Axis

                book = _Excel.App.ActiveWorkbook
                sheet = CType(book.Worksheets(sheetNum), Excel._Worksheet)
                chartCount = 0
                If sheet.Shapes.Count > 0 Then
                    For cnt = 1 To sheet.Shapes.Count
                        If sheet.Shapes.Item(cnt).Type = MsoShapeType.msoChart Then
                            chartCount = chartCount + 1
                        End If
                    Next
                End If

                Dim bottomTolerance As Double
                Dim rightTolerance As Double

                ' The loop above counts msoChart shapes. Requiring a count of exactly one lets
                ' ChartObjects(1) below stand for the same chart as the shape matched in this
                ' loop.
                If sheet.Shapes.Count > 0 And chartCount = 1 Then
                    For cnt = 1 To sheet.Shapes.Count
                        If sheet.Shapes.Item(cnt).Type = MsoShapeType.msoChart Then
                            result.AddResult(sheet.Shapes.Item(cnt).Visible = MsoTriState.msoTrue)
                            chartObj = CType(sheet.ChartObjects(1), Excel.ChartObject)
                            chart = chartObj.Chart
                            result.AddResult(chart.ChartType = Excel.XlChartType.xlPareto)
                            result.AddResult(Not chart.HasTitle)
                            result.AddResult(chart.ChartColor = 15)

                            axisPrimary = chart.Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary)
                            axisSub1 = chart.Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary)
                            axisSub2 = chart.Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlSecondary)

                            ' The primary value axis must top out at 45,000,000, and the secondary
                            ' axis at 1.0. Both are exact floating-point comparisons.
                            result.AddResult(axisSub1.MaximumScale = 45000000.0)
                            result.AddResult(axisSub2.MaximumScale = 1.0)

                            Dim objXmlDocument As New XmlDocument

                            xmlFolder = clsExcelQuest.WriteExcelXML(_Excel.App)
                            ' An empty path means the XML could not be written. In that case the
                            ' method returns False at once, dropping any checks already recorded,
                            ' and Finally still runs.
                            If xmlFolder.Length <= 0 Then
                                Return False
                            End If

                            ' Pareto charts are stored as chartEx parts inside the package, so the
                            ' file read is xl\charts\chartEx1.xml, not a classic chart part.
                            objXmlDocument.LoadXml(My.Computer.FileSystem.ReadAllText(IO.Path.Combine(xmlFolder, "xl\charts\chartEx1.xml")))

                            Dim offsetV, offsetH As Double

                            ' Each tolerance is half a cell. For example, if A16 is 15 points high
                            ' and A17's top is 240, the chart's top must lie between 232.5 and
                            ' 247.5.
                            offsetV = CType(sheet.Range("A16").Height, Double) / 2.0
                            offsetH = CType(sheet.Range("A17").Width, Double) / 2.0
                            bottomTolerance = CType(sheet.Range("I28").Height, Double) / 2.0
                            rightTolerance = CType(sheet.Range("J28").Width, Double) / 2.0

                            Dim shape As Excel.Shape = sheet.Shapes.Item(cnt)
                            result.AddResult(shape.Top >= CType(sheet.Range("A17").Top, Double) - offsetV)
                            result.AddResult(shape.Top <= CType(sheet.Range("A17").Top, Double) + offsetV)
                            ' The left edge may not sit left of A17 at all. It may sit up to half
                            ' of A17's width to the right.
                            result.AddResult(shape.Left >= CType(sheet.Range("A17").Left, Double))
                            result.AddResult(shape.Left <= CType(sheet.Range("A17").Left, Double) + offsetH)
                            ' The bottom edge must be within half of I28's height of I28's bottom.
                            ' The right edge must be within half of J28's width of I28's right
                            ' edge.
                            result.AddResult(shape.Top + shape.Height >= CType(sheet.Range("I28").Top, Double) + CType(sheet.Range("I28").Height, Double) - bottomTolerance)
                            result.AddResult(shape.Top + shape.Height <= CType(sheet.Range("I28").Top, Double) + CType(sheet.Range("I28").Height, Double) + bottomTolerance)
                            result.AddResult(shape.Left + shape.Width >= CType(sheet.Range("I28").Left, Double) + CType(sheet.Range("I28").Width, Double) - rightTolerance)
                            result.AddResult(shape.Left + shape.Width <= CType(sheet.Range("I28").Left, Double) + CType(sheet.Range("I28").Width, Double) + rightTolerance)

                            ' Only the first chart shape is checked. The single-chart rule above
                            ' means there is no second one to reach.
                            Exit For
                        End If
                    Next
                Else
                    result.AddResult(False)
                End If

            Else
                result.AddResult(False)
            End If

        Catch ex As System.Exception
            result.AddResult(False)
        Finally
            clsExcelQuest.DeleteExcelXML(xmlFolder)
        End Try

        Return result.IsRight

    End Function

End Class
