' Requires column A of "採用状況" to display the sequence 1 to 51 in rows 5 through 55.
Imports Microsoft.Office.Interop
Public Class Q5_02 : Inherits Q5Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult

        Try
            Dim index As Integer = findSheetNumber("採用状況")
            If index > 0 Then
                Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim ws As Excel.Worksheet = CType(book.Sheets(index), Excel.Worksheet)
                ' 18 + 37 is 55, and the expected text is row minus 4, e.g. row 5 must show 1 and
                ' row 55 must show 51. Text is the displayed value, so the cell format matters,
                ' and any single mismatch fails the mark.
                For row As Long = 5 To 18 + 37
                    result.AddResult(CStr(ws.Range("A" & row).Text) = CStr(row - 4))
                Next
            Else
                result.AddResult(False)
            End If

        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function
End Class
