' Grades data labels on the "提出状況" chart. The first series must show category names in centred
' rectangular callouts, and the second series must have no labels.
Imports Microsoft.Office.Interop

Public Class Q1_47 : Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        Dim clsR As New clsResult
        Try

            Dim shIndex As Integer
            shIndex = findChartSheetNumber("提出状況")
            If 0 < shIndex Then
                Dim chart As Excel._Chart = _Excel.App.ActiveWorkbook.Sheets(shIndex)
                Dim s1 As Excel.Series = chart.SeriesCollection(1)
                Dim datalabels As Excel.DataLabels = s1.DataLabels
                ' If the chart has only one series, this lookup throws, and the Catch records
                ' False.
                Dim s2 As Excel.Series = chart.SeriesCollection(2)

                ' If the first series has no labels, none of the label checks run and a single
                ' False is recorded.
                If s1.HasDataLabels Then

                    clsR.AddResult(datalabels.ShowCategoryName = True)
                    clsR.AddResult(datalabels.Format.AutoShapeType = Microsoft.Office.Core.MsoAutoShapeType.msoShapeRectangularCallout)
                    clsR.AddResult(datalabels.Position = Microsoft.Office.Interop.Excel.XlDataLabelPosition.xlLabelPositionCenter)


                    clsR.AddResult(Not s2.HasDataLabels)

                Else
                    clsR.AddResult(False)
                End If
            Else
                clsR.AddResult(False)
            End If

        Catch ex As Exception
            clsR.AddResult(False)
        End Try


        Return clsR.IsRight
    End Function

End Class
