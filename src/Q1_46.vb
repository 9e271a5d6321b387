Imports Microsoft.Office.Interop

Public Class Q1_46 : Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        Dim clsR As New clsResult
        Try

            Dim shIndex As Integer
            shIndex = findChartSheetNumber("提出状況")
            If 0 < shIndex Then
                Dim chart As Excel._Chart = _Excel.App.ActiveWorkbook.Sheets(shIndex)

                'スタイル
                clsR.AddResult(CInt(chart.ChartStyle) = 306)


            Else
                ' When no chart sheet has that name, a single False result is recorded in place of
                ' the style check.
                clsR.AddResult(False)
            End If

        Catch ex As Exception
            clsR.AddResult(False)
        End Try


        Return clsR.IsRight

    End Function

End Class
