' Grades the chart title on the 団体総合 sheet: every chart shape found there must be visible and
' carry the exact title 大学別種目別成績.
Imports Microsoft.Office.Interop
Public Class Q4_39
    Inherits Q4Base

    Protected Overrides Function Mark() As Boolean

        Dim result As New clsResult()
        Try

            Dim sheetNumber As Integer = findSheetNumber("団体総合")
            If 0 < sheetNumber Then

                Dim targetSheet As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(sheetNumber)


                If 0 < targetSheet.Shapes.Count Then
                    ' Each chart adds its own pair of results, so one wrong chart among several
                    ' fails the whole mark. A sheet whose shapes include no chart adds no result
                    ' here.
                    For cnt = 1 To targetSheet.Shapes.Count
                        'チャートオブジェクト
                        If targetSheet.Shapes.Item(cnt).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                            'ディスプレイされているか
                            result.AddResult(targetSheet.Shapes.Item(cnt).Visible = Microsoft.Office.Core.MsoTriState.msoTrue)
                            'グラフ
                            Dim targetChart As Excel.Chart = CType(targetSheet.Shapes.Item(cnt).OLEFormat.Object, Excel.ChartObject).Chart
                            'タイトル
                            result.AddResult(targetChart.ChartTitle.Text = "大学別種目別成績")
                        End If
                    Next
                Else
                    ' A sheet with no shapes at all fails outright.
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
