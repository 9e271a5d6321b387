' Grades the print area of "進捗管理", which must cover exactly A1 to E7.
Imports Microsoft.Office.Interop

Public Class Q1_41 : Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        Dim clsR As New clsResult
        Try

            Dim shIndex As Integer
            shIndex = findSheetNumber("進捗管理")
            If 0 < shIndex Then
                Dim sheet As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(shIndex)
                Dim setup = sheet.PageSetup

                ' PrintArea is compared as an absolute-address string, so it must read "$A$1:$E$7"
                ' exactly; an empty area or one of a different size fails.
                clsR.AddResult(setup.PrintArea = "$A$1:$E$7")
            Else
                clsR.AddResult(False)
            End If

        Catch ex As Exception
            clsR.AddResult(False)
        End Try
        Return clsR.IsRight
    End Function

End Class
