' Reopens the task workbook mogi5-kadai6.xlsx from the study folder on the desktop and checks the
' sheet 年間. Each cell in D4:G15 must be a formula that points at column I, same row, on one of
' four quarterly sheets, with one sheet per column. Row 16 in D:G must stay empty. The close and
' open steps sit outside the Try, so a failure there goes to the caller instead of being marked
' False.
Imports Microsoft.Office.Interop
Imports System.IO

Public Class Q5_26
    Inherits Q5Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult

        Dim folder, fname As String

        folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        fname = Path.Combine(folder, "mogi5-kadai6.xlsx")

        ' The current file is closed before opening, so ActiveWorkbook refers to the workbook just
        ' opened. The name check that follows confirms this.
        _App.CloseFile()
        _App.OpenFile(fname)

        Try

            result.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi5-kadai6.xlsx")

            Dim sheetNum As Integer
            sheetNum = findSheetNumber("年間")
            If sheetNum > 0 Then

                Dim book As Excel.Workbook
                Dim sheet As Excel._Worksheet

                book = _Excel.App.ActiveWorkbook
                sheet = CType(book.Worksheets(sheetNum), Excel._Worksheet)

                'D4:G15

                For cnt = 4 To 15
                    ' These are exact string comparisons. For cnt = 7, D7 must be "='1～3月号'!I7"
                    ' and G7 must be "='10～12月号'!I7", so an absolute reference such as $I$7 fails.
                    result.AddResult((sheet.Range("D" & cnt).Formula = "='1～3月号'!I" & cnt))
                    result.AddResult((sheet.Range("E" & cnt).Formula = "='4～6月号'!I" & cnt))
                    result.AddResult((sheet.Range("F" & cnt).Formula = "='7～9月号'!I" & cnt))
                    result.AddResult((sheet.Range("G" & cnt).Formula = "='10～12月号'!I" & cnt))
                Next

                ' An empty formula in row 16 requires that the references were not filled past row
                ' 15.
                result.AddResult(sheet.Range("D16").Formula = "")
                result.AddResult(sheet.Range("E16").Formula = "")
                result.AddResult(sheet.Range("F16").Formula = "")
                result.AddResult(sheet.Range("G16").Formula = "")

            Else
                result.AddResult(False)
            End If

        Catch ex As System.Exception
            result.AddResult(False)
        End Try

        Return result.IsRight

    End Function

End Class
