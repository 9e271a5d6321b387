' Marks D21:D24 of 商品一覧 by displayed text, so both each value and its comma-grouped number format
' must match.
Imports Microsoft.Office.Interop

Public Class Q2_10
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult

        Try
            Dim sheetNum As Integer = findSheetNumber("商品一覧")
            If sheetNum > 0 Then
                With _Excel.App
                    Dim wb As Excel.Workbook = .ActiveWorkbook
                    Dim sheet As Excel.Worksheet = wb.Sheets(sheetNum)

                    ' A2022=>3,000
                    ret.AddResult(CStr(sheet.Range("D22").Text) = "3,000")
                    ' A2023=>3,000
                    ret.AddResult(CStr(sheet.Range("D23").Text) = "3,000")
                    ' A2021=>10,000
                    ret.AddResult(CStr(sheet.Range("D21").Text) = "10,000")
                    ' A2024=>15,000
                    ret.AddResult(CStr(sheet.Range("D24").Text) = "15,000")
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
