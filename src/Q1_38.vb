' Grades number formats on "進捗管理": E4:E6 must carry an integer format, while the surrounding cells
' keep their earlier formats.
Imports Microsoft.Office.Interop

Public Class Q1_38 : Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        Dim clsR As New clsResult
        Try

            Dim shIndex As Integer
            shIndex = findSheetNumber("進捗管理")
            If 0 < shIndex Then
                Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel.Worksheet = book.Sheets(shIndex)

                ' If the three cells have different formats, Excel reports no single format for
                ' the range, so this check passes only when all three match.
                Dim numberFormat As String = sheet.Range("E4:E6").NumberFormat

                ' Three integer format strings are accepted as equivalent answers.
                clsR.AddResult(numberFormat = "0" Or numberFormat = "0_ " Or numberFormat = "0_);[Red](0)")
                clsR.AddResult(sheet.Range("E3").NumberFormat = "General")
                clsR.AddResult(sheet.Range("D4").NumberFormat = "0%")
                clsR.AddResult(sheet.Range("F6").NumberFormat = "General")
                clsR.AddResult(sheet.Range("E7").NumberFormat = "General")

            Else
                clsR.AddResult(False)
            End If
        Catch ex As Exception
            clsR.AddResult(False)
        End Try

        Return clsR.IsRight
    End Function

End Class
