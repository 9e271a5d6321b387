''' <summary>
''' Grades one task by checking that the named sheet's print area is set to exactly A3:E19.
''' </summary>
Public Class Q4_12
    Inherits Q4Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()

        Try
            Dim SheetNumber As Integer = findSheetNumber("食品摂取一覧表")
            If SheetNumber > 0 Then
                Dim book As Microsoft.Office.Interop.Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Microsoft.Office.Interop.Excel._Worksheet = book.Sheets(SheetNumber)

                ' PrintArea is compared as a string in absolute form, so an equivalent area
                ' written another way, or no print area at all, counts as wrong.
                result.AddResult((sheet.PageSetup.PrintArea = "$A$3:$E$19"))

            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function

End Class
