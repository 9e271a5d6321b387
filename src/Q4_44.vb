' Grades the chart name on the 団体総合 sheet: each chart shape must be visible, and its chart's name
' must match one of two accepted names after width normalization.
Imports Microsoft.Office.Interop
Public Class Q4_44
    Inherits Q4Base

    Protected Overrides Function Mark() As Boolean

        Dim result As New clsResult()
        Try

            Dim sheetNumber As Integer = findSheetNumber("団体総合")
            If 0 < sheetNumber Then

                Dim targetSheet As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(sheetNumber)


                If 0 < targetSheet.Shapes.Count Then
                    ' Every chart on the sheet is graded, and a single mismatch fails the whole
                    ' mark.
                    For cnt = 1 To targetSheet.Shapes.Count
                        'チャートオブジェクト
                        If targetSheet.Shapes.Item(cnt).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                            'ディスプレイされているか
                            result.AddResult(targetSheet.Shapes.Item(cnt).Visible = Microsoft.Office.Core.MsoTriState.msoTrue)
                            'グラフ
                            Dim targetChart As Excel.Chart = CType(targetSheet.Shapes.Item(cnt).OLEFormat.Object, Excel.ChartObject).Chart

                            '名称
                            result.AddResult(StrConv(targetChart.Name, VbStrConv.Wide, 0) = "団体総合　成績グラフ" Or StrConv(targetChart.Name, VbStrConv.Wide, 0) = "個人総合　成績グラフ")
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
