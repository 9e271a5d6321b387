Imports Microsoft.Office.Interop

Public Class Q2_13
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Const TITLE_SHEET_NAME As String = "互換性レポート"
        Dim ret As New clsResult

        Try
            'シートの取得
            Dim sheetNum As Integer = findSheetNumber(TITLE_SHEET_NAME)
            If sheetNum > 0 Then
                Dim wb As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel.Worksheet = wb.Sheets(sheetNum)

                ' B1 must read exactly this title, including the space before の, so the report has
                ' to come from a book named mogi2-kadai2.xlsx.
                ret.AddResult(CStr(sheet.Range("B1").Text) = "mogi2-kadai2.xlsx の互換性レポート")
            Else
                ret.AddResult(False)
            End If

        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function
End Class
