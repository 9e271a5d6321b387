Imports Microsoft.Office.Interop

Public Class Q1_45 : Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        Dim clsR As New clsResult
        Try

            Dim shIndex As Integer
            shIndex = findChartSheetNumber("提出状況")
            If 0 < shIndex Then
                ' If the sheet at that index is not a chart, this cast throws and the Catch
                ' records a failure.
                Dim chart As Excel._Chart = _Excel.App.ActiveWorkbook.Sheets(shIndex)

                'タイトルが「アート課題の提出状況」
                clsR.AddResult(StrConv(chart.ChartTitle.Text, VbStrConv.Wide, 0) = "アート課題の提出状況")


            Else
                clsR.AddResult(False)
            End If

        Catch ex As Exception
            clsR.AddResult(False)
        End Try

        Return clsR.IsRight
    End Function

End Class
