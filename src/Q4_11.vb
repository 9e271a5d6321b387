''' <summary>
''' Grades one task by finding the named sheet in the active workbook and checking that cells C4
''' through C31 have text wrapping turned on.
''' </summary>
Public Class Q4_11
    Inherits Q4Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()

        Try
            Dim SheetNumber As Integer = findSheetNumber("食品摂取一覧表")
            If SheetNumber > 0 Then
                Dim book As Microsoft.Office.Interop.Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Microsoft.Office.Interop.Excel._Worksheet = book.Sheets(SheetNumber)

                ' CBool converts WrapText for the whole range; if the cells disagree, a value it
                ' cannot convert ends up in the Catch as a failed check.
                result.AddResult(CBool(sheet.Range("C4:C31").WrapText))

            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function

End Class
