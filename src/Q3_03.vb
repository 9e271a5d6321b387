' Grades one task by reading the product codes shown in column B of the sheet located by
' findSheetNumber and comparing them, row by row, against a fixed expected order. Cell B24 selects
' between two accepted layouts: when it is empty the list spans B4 to B23, and when it holds
' "S-101" one extra row is present and the list runs to B24. Each comparison is recorded in a
' clsResult, and the method returns its IsRight verdict. A missing sheet or any exception records
' a failure instead.
Imports Microsoft.Office.Interop

Public Class Q3_03
    Inherits Q3Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            ' A value of zero or below is treated as the sheet not being present.
            Dim i = findSheetNumber("商品")
            If i <= 0 Then
                'シートが見つかりません
                result.AddResult(False)
                Exit Try
            End If

            'シート取得
            Dim sheet = CType(_Excel.App.ActiveWorkbook.Sheets(i), Excel._Worksheet)

            ' Text is the displayed cell text, so codes are compared exactly as they appear on
            ' screen. If B24 holds anything other than empty or "S-101", neither branch runs and
            ' no comparison is recorded.
            If CStr(sheet.Range("B24").Text) = "" Then
                'シートが前後入れ替わっていない
                result.AddResult(CStr(sheet.Range("B4").Text) = "B-607")
                result.AddResult(CStr(sheet.Range("B5").Text) = "B-503")
                result.AddResult(CStr(sheet.Range("B6").Text) = "B-402")
                result.AddResult(CStr(sheet.Range("B7").Text) = "B-202")
                result.AddResult(CStr(sheet.Range("B8").Text) = "B-201")
                result.AddResult(CStr(sheet.Range("B9").Text) = "F-111")
                result.AddResult(CStr(sheet.Range("B10").Text) = "F-110")
                result.AddResult(CStr(sheet.Range("B11").Text) = "F-005")
                result.AddResult(CStr(sheet.Range("B12").Text) = "F-007")
                result.AddResult(CStr(sheet.Range("B13").Text) = "F-200")
                result.AddResult(CStr(sheet.Range("B14").Text) = "D-210")
                result.AddResult(CStr(sheet.Range("B15").Text) = "D-101")
                result.AddResult(CStr(sheet.Range("B16").Text) = "D-007")
                result.AddResult(CStr(sheet.Range("B17").Text) = "D-100")
                result.AddResult(CStr(sheet.Range("B18").Text) = "S-307")
                result.AddResult(CStr(sheet.Range("B19").Text) = "S-205")
                result.AddResult(CStr(sheet.Range("B20").Text) = "S-107")
                result.AddResult(CStr(sheet.Range("B21").Text) = "S-201")
                result.AddResult(CStr(sheet.Range("B22").Text) = "S-106")
                result.AddResult(CStr(sheet.Range("B23").Text) = "S-101")
            ElseIf CStr(sheet.Range("B24").Text) = "S-101" Then
                'シートが前後入れ替わっている
                result.AddResult(CStr(sheet.Range("B4").Text) = "B-607")
                result.AddResult(CStr(sheet.Range("B5").Text) = "B-503")
                result.AddResult(CStr(sheet.Range("B6").Text) = "B-402")
                result.AddResult(CStr(sheet.Range("B7").Text) = "B-202")
                result.AddResult(CStr(sheet.Range("B8").Text) = "B-201")
                result.AddResult(CStr(sheet.Range("B9").Text) = "B-203")
                result.AddResult(CStr(sheet.Range("B10").Text) = "F-111")
                result.AddResult(CStr(sheet.Range("B11").Text) = "F-110")
                result.AddResult(CStr(sheet.Range("B12").Text) = "F-005")
                result.AddResult(CStr(sheet.Range("B13").Text) = "F-007")
                result.AddResult(CStr(sheet.Range("B14").Text) = "F-200")
                result.AddResult(CStr(sheet.Range("B15").Text) = "D-210")
                result.AddResult(CStr(sheet.Range("B16").Text) = "D-101")
                result.AddResult(CStr(sheet.Range("B17").Text) = "D-007")
                result.AddResult(CStr(sheet.Range("B18").Text) = "D-100")
                result.AddResult(CStr(sheet.Range("B19").Text) = "S-307")
                result.AddResult(CStr(sheet.Range("B20").Text) = "S-205")
                result.AddResult(CStr(sheet.Range("B21").Text) = "S-107")
                result.AddResult(CStr(sheet.Range("B22").Text) = "S-201")
                result.AddResult(CStr(sheet.Range("B23").Text) = "S-106")

            End If

        Catch ex As Exception
            ' Any interop or cast failure counts as a wrong answer, such as the located sheet not
            ' being a worksheet.
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function

End Class
