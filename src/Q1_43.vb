' Grades the chart sheet "提出状況". It checks the chart type and whether the first series' SERIES
' formula matches one of three accepted source layouts.
Imports Microsoft.Office.Interop

Public Class Q1_43 : Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        Dim clsR As New clsResult
        Try

            Dim shIndex As Integer
            shIndex = findChartSheetNumber("提出状況")
            If 0 < shIndex Then

                Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim chart As Excel._Chart = book.Sheets(shIndex)

                'グラフは100%積み上げ横棒
                clsR.AddResult(chart.ChartType = Excel.XlChartType.xlBarStacked100)

                Dim formula As String = CType(chart.SeriesCollection(1), Excel.Series).Formula

                ' The accepted layouts are values B3:C6 with no name or categories, or name B3
                ' with values B4:B6, with or without categories A4:A6. The trailing 1 is the plot
                ' order.
                clsR.AddResult(clsExcelQuest.CompFormula(formula, "=SERIES(,,進捗管理!$B$3:$C$6,1)") _
                  Or clsExcelQuest.CompFormula(formula, "=SERIES(進捗管理!$B$3,,進捗管理!$B$4:$B$6,1)") _
                  Or clsExcelQuest.CompFormula(formula, "=SERIES(進捗管理!$B$3,進捗管理!$A$4:$A$6,進捗管理!$B$4:$B$6,1)"))

            Else
                clsR.AddResult(False)
            End If

        Catch ex As Exception
            clsR.AddResult(False)
        End Try


        Return clsR.IsRight
    End Function

End Class
