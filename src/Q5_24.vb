' Marks the value-axis title of the chart on the sheet カード申込者数. The second shape must be a chart,
' and the first shape must be visible. The chart's primary value axis must then have the title
' text "人", oriented either horizontally or vertically. Every failure path, including any COM
' exception, records False, and result.IsRight gives the returned mark.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Public Class Q5_24
    Inherits Q5Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim sheetNum, chartCount As Integer
            Dim sheet As Excel._Worksheet
            Dim chartObj As Excel.ChartObject
            Dim chart As Excel.Chart
            Dim axis As Excel.Axis
            sheetNum = findSheetNumber("カード申込者数")
            If sheetNum > 0 Then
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
                    ' With only one shape, Item(2) throws into the Catch. If the second shape is
                    ' not a chart, no check is added here.
                    If sheet.Shapes.Item(2).Type = MsoShapeType.msoChart Then
                        result.AddResult(sheet.Shapes.Item(1).Visible = MsoTriState.msoTrue)
                        chartObj = CType(sheet.Shapes.Item(2).OLEFormat.Object, Excel.ChartObject)
                        chart = chartObj.Chart
                        ' Axes with xlValue and xlPrimary selects the left-hand value axis, not
                        ' the category axis.
                        axis = chart.Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary)
                        If Not IsNothing(axis) Then
                            ' If the axis has no title, reading AxisTitle raises an error, and the
                            ' Catch turns that into False.
                            result.AddResult(axis.AxisTitle.Characters().Text = "人")
                            ' Orientation comes back as an Object and is converted with CInt
                            ' before being compared with the enum. Horizontal and vertical titles
                            ' are both accepted, so only other angles fail.
                            result.AddResult(CInt(axis.AxisTitle.Orientation) = Excel.XlOrientation.xlHorizontal Or CInt(axis.AxisTitle.Orientation) = Excel.XlOrientation.xlVertical)
                        Else
                            result.AddResult(False)
                        End If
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
