' Checks the IF formulas and alternating fills in column E of the 年間 sheet. Before opening, the
' Office application is closed and the base BeforeOpen runs with isRestore False. Marking compares
' E6 to E12 with a set of accepted formulas, checks fill colours row by row, and confirms that E4
' and E13 hold no IF formula.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Q3_28
    Inherits Q3Base

    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)

        ' The isRestore argument is not passed on; the base always receives False.
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)

    End Sub

    Protected Overrides Function Mark() As Boolean

        Dim res As New clsResult

        Try

            Dim targetSheet As Integer
            targetSheet = Me.findSheetNumber("年間")

            If targetSheet > 0 Then

                Dim targetWorksheet As Excel._Worksheet = _Excel.App.ActiveWorkbook.Sheets(targetSheet)

                Dim RowNumber As Integer
                Dim CellFormula As String
                Dim Result As Boolean
                Dim maru As String

                For RowNumber = 6 To 12

                    ' The formula is read as text so it can be compared with the accepted forms
                    ' through clsExcelQuest.CompFormula.
                    CellFormula = CType(targetWorksheet.Range("E" & RowNumber.ToString).Formula, String)
                    Result = False

                    ' Both circle characters, ○ and 〇, are accepted as the true result. The quotes
                    ' are part of each string so it can be placed straight into a formula.
                    For Each maru In {"""○""", """〇"""}

                        ' Result is ORed across ten forms and both circles, so one match is
                        ' enough. For row 6 with ○ the first form is =IF(C6<=D6,"○","×"). The
                        ' others swap the test to D6>=C6, add $ column anchors or the 年間! prefix,
                        ' or invert the test with × in the true branch.
                        Result = Result Or _
                                 clsExcelQuest.CompFormula(CellFormula, "=IF(C" & RowNumber.ToString & "<=D" & RowNumber.ToString & "," & maru & ",""×"")") _
                             Or _
                            clsExcelQuest.CompFormula(CellFormula, "=IF($C" & RowNumber.ToString & "<=$D" & RowNumber.ToString & "," & maru & ",""×"")") _
                            Or _
                            clsExcelQuest.CompFormula(CellFormula, "=IF(D" & RowNumber.ToString & ">=C" & RowNumber.ToString & "," & maru & ",""×"")") _
                            Or _
                            clsExcelQuest.CompFormula(CellFormula, "=IF($D" & RowNumber.ToString & ">=$C" & RowNumber.ToString & "," & maru & ",""×"")") _
                            Or _
                            clsExcelQuest.CompFormula(CellFormula, "=IF(年間!C" & RowNumber.ToString & "<=D" & RowNumber.ToString & "," & maru & ",""×"")") _
                             Or _
                            clsExcelQuest.CompFormula(CellFormula, "=IF(年間!D" & RowNumber.ToString & ">=C" & RowNumber.ToString & "," & maru & ",""×"")") _
                            Or _
                            clsExcelQuest.CompFormula(CellFormula, "=IF(C" & RowNumber.ToString & ">D" & RowNumber.ToString & ",""×""," & maru & ")") _
                             Or _
                            clsExcelQuest.CompFormula(CellFormula, "=IF($C" & RowNumber.ToString & ">$D" & RowNumber.ToString & ",""×""," & maru & ")") _
                             Or _
                            clsExcelQuest.CompFormula(CellFormula, "=IF(D" & RowNumber.ToString & "<C" & RowNumber.ToString & ",""×""," & maru & ")") _
                             Or _
                            clsExcelQuest.CompFormula(CellFormula, "=IF($D" & RowNumber.ToString & "<$C" & RowNumber.ToString & ",""×""," & maru & ")")
                    Next
                    ' One result is recorded per row, seven in all.
                    res.AddResult(Result)

                Next

                ' Even rows 6, 8, 10 and 12 must be filled with RGB(217, 217, 217), and odd rows
                ' with white.
                res.AddResult(targetWorksheet.Range("E6").Interior.Color = RGB(217, 217, 217))
                res.AddResult(targetWorksheet.Range("E7").Interior.Color = RGB(255, 255, 255))
                res.AddResult(targetWorksheet.Range("E8").Interior.Color = RGB(217, 217, 217))
                res.AddResult(targetWorksheet.Range("E9").Interior.Color = RGB(255, 255, 255))
                res.AddResult(targetWorksheet.Range("E10").Interior.Color = RGB(217, 217, 217))
                res.AddResult(targetWorksheet.Range("E11").Interior.Color = RGB(255, 255, 255))
                res.AddResult(targetWorksheet.Range("E12").Interior.Color = RGB(217, 217, 217))

                ' E4 and E13, just outside the data rows, must not start with =IF, so copying the
                ' formula beyond rows 6 to 12 fails.
                res.AddResult(Not clsOfficeQuest.BeginWith(targetWorksheet.Range("E4").Formula, "=IF"))
                res.AddResult(Not clsOfficeQuest.BeginWith(targetWorksheet.Range("E13").Formula, "=IF"))

            Else
                res.AddResult(False)
            End If

        Catch ex As Exception
            res.AddResult(False)
        End Try

        Return res.IsRight

    End Function

End Class
