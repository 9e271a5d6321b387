Imports Microsoft.Office.Interop
Imports System.IO

Public Class Q5_26
    Inherits Q5Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult

        Dim folder, fname As String

        folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        fname = Path.Combine(folder, "mogi5-kadai6.xlsx")

        ' The workbook is closed and reopened from the study folder, so marking reads what was
        ' saved to disk rather than unsaved edits.
        _App.CloseFile()
        _App.OpenFile(fname)

        Try

            ' This fails if the file did not open, because some other workbook would then be
            ' active.
            result.AddResult(CType(_Excel.App.ActiveWorkbook, Excel.Workbook).Name = "mogi5-kadai6.xlsx")

            Dim sheetNum As Integer
            sheetNum = findSheetNumber("年間")
            If sheetNum > 0 Then

                Dim book As Excel.Workbook
                Dim sheet As Excel._Worksheet

                book = _Excel.App.ActiveWorkbook
                sheet = CType(book.Worksheets(sheetNum), Excel._Worksheet)

                'D4:G15

                For cnt = 4 To 15
                    result.AddResult((CType(sheet.Range("D" & cnt), Excel.Range).Formula = "='1～3月号'!I" & cnt))
                    result.AddResult((CType(sheet.Range("E" & cnt), Excel.Range).Formula = "='4～6月号'!I" & cnt))
                    result.AddResult((CType(sheet.Range("F" & cnt), Excel.Range).Formula = "='7～9月号'!I" & cnt))
                    result.AddResult((CType(sheet.Range("G" & cnt), Excel.Range).Formula = "='10～12月号'!I" & cnt))
                Next

                ' Row 16 must stay empty, so formulas filled one row too far fail.
                result.AddResult(CType(sheet.Range("D16"), Excel.Range).Formula = "")
                result.AddResult(CType(sheet.Range("E16"), Excel.Range).Formula = "")
                result.AddResult(CType(sheet.Range("F16"), Excel.Range).Formula = "")
                result.AddResult(CType(sheet.Range("G16"), Excel.Range).Formula = "")

            Else
                result.AddResult(False)
            End If

        Catch ex As System.Exception
            result.AddResult(False)
        End Try

        Return result.IsRight

    End Function

End Class
