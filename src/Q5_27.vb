' Checks that cell D3 on the sheet 年間 shows "1～3月号" and holds a hyperlink to cell A1 of the sheet
' '1～3月号'. The neighbouring cells C3, E3 and D2 must have no hyperlinks, which confines the link
' to the one cell.
Imports Microsoft.Office.Interop

Public Class Q5_27
    Inherits Q5Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult

        Try

            Dim sheetNum As Integer
            sheetNum = findSheetNumber("年間")
            If sheetNum > 0 Then

                Dim book As Excel.Workbook
                Dim sheet As Excel._Worksheet

                book = _Excel.App.ActiveWorkbook
                sheet = CType(book.Worksheets(sheetNum), Excel._Worksheet)

                result.AddResult(CType(sheet.Range("D3").Text, String) = "1～3月号")
                ' The count is checked first because indexing Hyperlinks(1) on an empty collection
                ' would throw. An empty collection records False directly instead.
                If sheet.Range("D3").Hyperlinks.Count <> 0 Then
                    ' SubAddress holds the in-workbook target. The sheet name is quoted because it
                    ' contains non-ASCII characters and a wave dash.
                    result.AddResult(sheet.Range("D3").Hyperlinks(1).SubAddress = "'1～3月号'!A1")
                Else
                    result.AddResult(False)
                End If
                result.AddResult(sheet.Range("C3").Hyperlinks.Count = 0)
                result.AddResult(sheet.Range("E3").Hyperlinks.Count = 0)
                result.AddResult(sheet.Range("D2").Hyperlinks.Count = 0)

            Else
                result.AddResult(False)
            End If

        Catch ex As System.Exception
            result.AddResult(False)
        End Try

        Return result.IsRight

    End Function

End Class
