''' <summary>
''' Grades an Excel exercise: it finds a named sheet in the active workbook, compares displayed cell
''' text and the formatting of the F7:H10 table with fixed expected values, and returns the IsRight
''' value of the clsResult that collected each check.
''' </summary>
Public Class Q4_10
    Inherits Q4Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()

        Try
            ' A sheet number of zero or less means the sheet was not found.
            Dim SheetNumber As Integer = findSheetNumber("改善ポイント")
            If SheetNumber > 0 Then
                ' The sheet is looked up in whichever workbook is active, so the workbook being
                ' graded must be active when Mark runs.
                Dim book As Microsoft.Office.Interop.Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Microsoft.Office.Interop.Excel._Worksheet = book.Sheets(SheetNumber)




                ' Text is the displayed string, so number format matters: G8 must show "1.2", not
                ' 1.20.
                result.AddResult((CStr(sheet.Range("F8").Text) = "さば"))
                result.AddResult((CStr(sheet.Range("G8").Text) = "1.2"))
                result.AddResult((CStr(sheet.Range("H8").Text) = "1.8"))
                result.AddResult((CStr(sheet.Range("F9").Text) = "ぶり"))
                result.AddResult((CStr(sheet.Range("G9").Text) = "1.5"))
                result.AddResult((CStr(sheet.Range("H9").Text) = "1.7"))
                result.AddResult((CStr(sheet.Range("F10").Text) = "さんま"))
                result.AddResult((CStr(sheet.Range("G10").Text) = "0.8"))
                result.AddResult((CStr(sheet.Range("H10").Text) = "1.4"))
                result.AddResult((CStr(sheet.Range("A8").Text) = "オクラ"))
                result.AddResult((CStr(sheet.Range("A9").Text) = "さつまいも"))
                result.AddResult((CStr(sheet.Range("A10").Text) = "大豆"))
                result.AddResult((CStr(sheet.Range("F10").Text) = "さんま"))
                ' Across a multi-cell range, Excel returns one value only when it is the same in
                ' every cell; mixed values come back as DBNull, so CInt throws and the Catch
                ' records a failure.
                result.AddResult((CInt(sheet.Range("F7:H10").Borders.LineStyle) = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous))
                result.AddResult((CInt(sheet.Range("F7:H10").Font.Size) = 11))
                result.AddResult(CBool(sheet.Range("F7:H7").Font.Bold))
                ' Interior.Color and RGB use the same packed encoding, so whole numbers are
                ' compared; for example, RGB(255, 255, 255) is 16777215.
                result.AddResult((CDbl(sheet.Range("F7:H7").Interior.Color) = RGB(189, 215, 238)))
                result.AddResult(Not CBool(sheet.Range("F8:H10").Font.Bold))
                result.AddResult((CDbl(sheet.Range("F8:H10").Interior.Color) = RGB(255, 255, 255)))
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            ' Any interop or conversion error adds one False in place of the checks that were
            ' left.
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function

End Class
