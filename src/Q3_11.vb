''' <summary>
''' Checks the formatting of the single chart on the sales-by-branch sheet of the active workbook
''' through the Excel object model. A failed precondition returns False at once without touching the
''' result object: missing sheet, no shapes, not exactly one chart, no axes, or a data label count
''' other than six.
''' </summary>
Public Class Q3_11
    Inherits Q3Base

    Protected Overrides Function Mark() As Boolean
        Dim result As clsResult = New clsResult
        Dim oChart As Microsoft.Office.Interop.Excel.Chart
        Dim oaxes As Microsoft.Office.Interop.Excel.Axes
        Dim chartCount As Integer = 0
        Dim ShpChartNo As Integer = 0
        Dim oDataLabels As Microsoft.Office.Interop.Excel.DataLabels
        Dim oSeries As Microsoft.Office.Interop.Excel.Series

        Try
            Dim sheetNum As Integer = findSheetNumber("営業所別売上")
            If sheetNum <= 0 Then Return False

            Dim objSheet As Microsoft.Office.Interop.Excel._Worksheet
            objSheet = _Excel.App.ActiveWorkbook.Sheets(sheetNum)

            If objSheet.Shapes.Count <= 0 Then Return False

            chartCount = 0
            ShpChartNo = 0
            ' Counts chart shapes and keeps the index of the last one seen, which is the chart
            ' when exactly one exists.
            For c As Integer = 1 To objSheet.Shapes.Count Step 1
                If objSheet.Shapes.Item(c).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                    ShpChartNo = c
                    chartCount += 1
                End If
            Next

            If chartCount <> 1 Then Return False

            oChart = CType(objSheet.Shapes.Item(ShpChartNo).OLEFormat.Object, Microsoft.Office.Interop.Excel.ChartObject).Chart
            oaxes = oChart.Axes()

            ' Only the first series is inspected for data labels.
            oSeries = oChart.SeriesCollection(1)

            oDataLabels = oSeries.DataLabels()

            If oaxes.Count <= 0 Then Return False
            ' The value axis must step by 1,000,000 per major unit.
            result.AddResult(oaxes.Item(Microsoft.Office.Interop.Excel.XlAxisType.xlValue).MajorUnit = 1000000)

            ' Six labels, one per point of the series, are required before the label type and
            ' outside-end position are compared.
            If oDataLabels.Count <> 6 Then Return False
            result.AddResult(CInt(oDataLabels.Type) = Microsoft.Office.Interop.Excel.XlDataLabelsType.xlDataLabelsShowValue)
            result.AddResult(oDataLabels.Position = Microsoft.Office.Interop.Excel.XlDataLabelPosition.xlLabelPositionOutsideEnd)

        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function
End Class
