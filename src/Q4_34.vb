' Checks that the sheets 集計, 下期 and 商品 still exist in the active workbook and that their
' visibility is shown, hidden and shown in that order. The two arrays are paired by index.
Imports Microsoft.Office.Interop
Public Class Q4_34
    Inherits Q4Base

    Protected Overrides Function Mark() As Boolean

        Dim result As New clsResult()
        Try

            Dim targetBook As Excel.Workbook = _Excel.App.ActiveWorkbook
            Dim renamedSheetList = New String() {"集計", "下期", "商品"}
            Dim originalVisibleList = New Boolean() {True, False, True}

            For idx = 0 To renamedSheetList.Length - 1
                Dim sheetNumber As Integer = findSheetNumber(renamedSheetList(idx))
                ' A missing sheet ends marking with False at once, without looking at results
                ' already added.
                If 0 >= sheetNumber Then Return False

                Dim targetSheet As Excel.Worksheet = targetBook.Sheets(sheetNumber)

                Dim result1 = CBool(targetSheet.Visible)
                result.AddResult(result1 = originalVisibleList(idx))
            Next

        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function

End Class
