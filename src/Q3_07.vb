' Grades a chart task: a chart sheet found by findChartSheetNumber must carry the expected title
' and be a line chart with markers. The worksheet found by findSheetNumber must hold no embedded
' chart. Each failed condition records False, and the verdict is result.IsRight.
Imports Microsoft.Office.Interop

Public Class Q3_07
    Inherits Q3Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim iSheet As Integer = findChartSheetNumber("売上推移")

            If iSheet > 0 Then
                Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                ' The index is used directly in the workbook's Sheets collection, which holds
                ' chart sheets and worksheets together.
                Dim chart = CType(book.Sheets(iSheet), Excel._Chart)

                result.AddResult(chart.ChartTitle.Text = "商品分類別売上")
                result.AddResult(chart.ChartType = Excel.XlChartType.xlLineMarkers)
            Else
                result.AddResult(False)
            End If

            Dim i = findSheetNumber("集計")
            If i > 0 Then
                'グラフがシートに含まれる場合はエラー
                Dim sheet = CType(_Excel.App.ActiveWorkbook.Sheets(i), Excel._Worksheet)
                For j As Integer = 1 To sheet.Shapes.Count
                    ' Every embedded chart records a separate failure. If that worksheet is
                    ' missing, nothing is checked here.
                    If sheet.Shapes.Item(j).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                        result.AddResult(False)
                    End If
                Next

            End If

        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function

End Class
