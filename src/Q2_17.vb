' Marks chart sheet 売上構成グラフ: its chart-area text must be 14 point, and it must sit directly after
' 集計.
Imports Microsoft.Office.Interop

Public Class Q2_17
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Const TITLE_SHEET_NAME As String = "売上構成グラフ"
        Dim ret As New clsResult

        Try
            'グラフシートの取得
            Dim sheetNum As Integer = findChartSheetNumber(TITLE_SHEET_NAME)

            If sheetNum > 0 Then
                With _Excel.App
                    Dim wb As Excel.Workbook = .ActiveWorkbook
                    Dim sheet As Excel.Chart = wb.Sheets(sheetNum)

                    '14ポイント
                    ret.AddResult(sheet.ChartArea.Format.TextFrame2.TextRange.Font.Size = 14)
                    '「集計」シートの後に
                    ret.AddResult(findSheetNumber("集計") + 1 = sheetNum)
                End With
            Else
                ret.AddResult(False)
            End If

        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function
End Class
