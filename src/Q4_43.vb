' Grades the legend layout on the 団体総合 sheet: each chart shape must be visible and have a legend
' placed at the top without overlapping the plot, and the plot area must keep automatic
' positioning.
Imports Microsoft.Office.Interop
Public Class Q4_43
    Inherits Q4Base

    Protected Overrides Function Mark() As Boolean

        Dim result As New clsResult()
        Try

            Dim sheetNumber As Integer = findSheetNumber("団体総合")
            If 0 < sheetNumber Then

                Dim targetSheet As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(sheetNumber)


                If 0 < targetSheet.Shapes.Count Then
                    For cnt = 1 To targetSheet.Shapes.Count
                        'チャートオブジェクト
                        If targetSheet.Shapes.Item(cnt).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                            'ディスプレイされているか
                            result.AddResult(targetSheet.Shapes.Item(cnt).Visible = Microsoft.Office.Core.MsoTriState.msoTrue)
                            'グラフ
                            Dim targetChart As Excel.Chart = CType(targetSheet.Shapes.Item(cnt).OLEFormat.Object, Excel.ChartObject).Chart

                            'レジェンド
                            If targetChart.HasLegend Then
                                result.AddResult(targetChart.Legend.IncludeInLayout) 'グラフと重ならないように配置
                                ' Legend.Position and PlotArea.Position are enum types different
                                ' from Excel.Constants, so both sides are compared as Integers;
                                ' the top and automatic members share their numeric values with
                                ' xlTop and xlAutomatic.
                                result.AddResult(CInt(targetChart.Legend.Position) = Excel.Constants.xlTop) '上
                                result.AddResult(CInt(targetChart.PlotArea.Position) = Excel.Constants.xlAutomatic) '自動
                            Else
                                result.AddResult(False)
                            End If
                        End If
                    Next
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
