' Reopens mogi5-kadai7.xlsx from the study folder on the desktop and checks the workbook name. On
' the sheet 11月, the table covering A3:I107 must use the style TableStyleMedium4. A missing sheet,
' a sheet with no tables, or any exception records False, and result.IsRight gives the mark.
Imports Microsoft.Office.Interop
Imports System.IO

Public Class Q5_30
    Inherits Q5Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult

        Dim folder, fname As String

        folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        fname = Path.Combine(folder, "mogi5-kadai7.xlsx")

        ' Closing before opening makes ActiveWorkbook the reopened task file. These two calls sit
        ' outside the Try, so their failures are not turned into False.
        _App.CloseFile()
        _App.OpenFile(fname)

        Try

            result.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi5-kadai7.xlsx")

            Dim sheetNum As Integer
            sheetNum = findSheetNumber("11月")
            If sheetNum > 0 Then

                Dim book As Excel.Workbook
                Dim sheet As Excel._Worksheet
                Dim rng As Excel.Range

                book = _Excel.App.ActiveWorkbook
                sheet = CType(book.Worksheets(sheetNum), Excel._Worksheet)

                rng = sheet.Range("A3:I107")

                ' A table count above zero does not prove the table covers A3. If it does not,
                ' rng.ListObject gives Nothing, and the member access falls into the Catch.
                If sheet.ListObjects.Count > 0 Then
                    ' TableStyle is late-bound, so its Name is converted to String for an exact
                    ' comparison with the built-in style name.
                    result.AddResult(CType(rng.ListObject.TableStyle.Name, String) = "TableStyleMedium4")
                Else
                    result.AddResult(False)
                End If

            Else
                result.AddResult(False)
            End If

        Catch ex As System.Exception
            result.AddResult(False)
        End Try

        Return result.IsRight

    End Function

End Class
