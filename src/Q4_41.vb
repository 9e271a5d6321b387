' Grades the value axis scale on the 団体総合 sheet: each chart shape must be visible and, where it
' has primary axes, its primary value axis must start at exactly 30.
Imports Microsoft.Office.Interop
Public Class Q4_41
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

                            ' Calling Axes with only the group argument returns the collection of
                            ' primary axes rather than a single axis.
                            Dim targetAxes As Excel.Axes = CType(targetChart.Axes(, Excel.XlAxisGroup.xlPrimary), Excel.Axes)
                            '値軸の最少目盛
                            If (targetAxes.Count > 0) Then
                                ' A chart whose axis count is zero skips this check and adds only
                                ' its visibility result. MinimumScale is a Double, so the value
                                ' must equal 30 exactly.
                                result.AddResult(targetAxes.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).MinimumScale = 30)
                            End If
                        End If
                    Next
                Else
                    ' A sheet with no shapes fails outright.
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
