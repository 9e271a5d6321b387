' Grades the 社員リスト sheet. E4:E25 must hold PROPER formulas on column D, and G4:G25 must hold
' CONCATENATE formulas joining column F with a fixed text. The fills must stop before row 26, and
' column D must be hidden while C and E stay visible. A missing sheet or any exception adds False.
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Public Class Q4_22
    Inherits Q4Base

    '/* 採点基準 */
    '/* セルE4-E25に"=PROPER(D4)" */

    '/* セルG4-G25に"=CONCATENATE(F4,"@velrovik.xx.xx")" */

    '/* Dが非表示、 CとEが表示であることを確認 */

    Protected Overrides Function Mark() As Boolean
        Dim clsr As New clsResult

        Try
            Dim SheetNumber As Integer = findSheetNumber("社員リスト")
            If SheetNumber > 0 Then
                Dim xlBook As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim xlSheet As Excel._Worksheet = xlBook.Sheets(SheetNumber)
                ' The 22 rows add 44 results, two per row, before the five checks that follow the
                ' loop.
                Dim row As Long

                ' Rows 4 to 25 are checked. The relative and column-absolute forms are accepted,
                ' each referring to the row's own D or F cell.
                For row = 4 To 25
                    clsr.AddResult(CompFormula(xlSheet.Range("E" & row).Formula, "=PROPER(D" & row & ")") Or
                                   CompFormula(xlSheet.Range("E" & row).Formula, "=PROPER($D" & row & ")") Or
                                   CompFormula(xlSheet.Range("E" & row).Formula, "=PROPER($D" & row & ")")
                                   )
                    ' Doubled quotes put one quote into the expected text, e.g.
                    ' =CONCATENATE(F4,"@velrovik.xx.xx") for row 4.
                    clsr.AddResult(CompFormula(xlSheet.Range("G" & row).Formula, "=CONCATENATE(F" & row & ",""@velrovik.xx.xx"")") Or
                                   CompFormula(xlSheet.Range("G" & row).Formula, "=CONCATENATE($F" & row & ",""@velrovik.xx.xx"")") Or
                                   CompFormula(xlSheet.Range("G" & row).Formula, "=CONCATENATE($F" & row & ",""@velrovik.xx.xx"")")
                                   )
                Next

                ' Row 26 is just below the data, so a PROPER or CONCATENATE formula there means
                ' the fill went past the table.
                clsr.AddResult(Not BeginWith(xlSheet.Range("E" & "26").Formula, "=PROPER"))
                clsr.AddResult(Not BeginWith(xlSheet.Range("G" & "26").Formula, "=CONCATENATE"))

                ' Columns returns an Object, so it is cast to Range before Hidden is read, and
                ' CBool turns Hidden into a Boolean.
                clsr.AddResult(CBool(CType(xlSheet.Columns("D"), Excel.Range).Hidden))
                clsr.AddResult(Not CBool(CType(xlSheet.Columns("C"), Excel.Range).Hidden))
                clsr.AddResult(Not CBool(CType(xlSheet.Columns("E"), Excel.Range).Hidden))

            Else
                clsr.AddResult(False)
            End If

        Catch ex As Exception
            clsr.AddResult(False)
        End Try

        Return clsr.IsRight
    End Function

End Class
