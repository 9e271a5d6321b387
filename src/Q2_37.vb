' Searches the charts on the 優勝回数 sheet in shape order for the first one whose first series shows
' data labels. It then requires those labels to show values and to sit at the outside end of each
' data point. Charts that are passed over still add a visibility check, so every chart visited
' before the labelled one must also be visible.
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Core

Public Class Q2_37
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()
        Dim labelledChartFound As Boolean = False

        Try
            Dim sheetNum As Integer = Me.findSheetNumber("優勝回数")
            If 0 < sheetNum Then
                Dim sheet As Microsoft.Office.Interop.Excel._Worksheet = _Excel.App.ActiveWorkbook.Sheets(sheetNum)
                If 0 < sheet.Shapes.Count Then
                    For i = 1 To sheet.Shapes.Count
                        'グラフが含まれている場合
                        If sheet.Shapes.Item(i).Type = MsoShapeType.msoChart Then
                            result.AddResult(sheet.Shapes.Item(i).Visible = MsoTriState.msoTrue)

                            'グラフオブジェクトの取得
                            Dim cObject As Microsoft.Office.Interop.Excel.ChartObject
                            Dim chart As Microsoft.Office.Interop.Excel.Chart
                            cObject = sheet.Shapes.Item(i).OLEFormat.Object
                            chart = cObject.Chart

                            ' Only the first series is consulted, so data labels on any other
                            ' series do not count.
                            Dim srs As Series = chart.SeriesCollection(1)

                            Dim dLabels As DataLabels = srs.DataLabels
                            ' A chart whose first series has no data labels is passed over for the
                            ' next chart. If no chart qualifies, labelledChartFound stays False and the task
                            ' fails.
                            If srs.HasDataLabels Then
                                ' Type is returned as an Object, so CInt converts it before it is
                                ' compared with the enum value.
                                result.AddResult(CInt(dLabels.Type) = XlDataLabelsType.xlDataLabelsShowValue)
                                result.AddResult(dLabels.Position = XlDataLabelPosition.xlLabelPositionOutsideEnd)
                                labelledChartFound = True
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If

            result.AddResult(labelledChartFound)
        Catch ex As Exception
            result.AddResult(False)

        End Try

        Return result.IsRight
    End Function
End Class
