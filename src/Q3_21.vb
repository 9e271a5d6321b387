' Marks a MAX task on the 試験結果 sheet. Each cell from D46 through I46 must hold the maximum of its
' own column over rows 5 to 44. Ten cells around the area must not start with =MAX, which gives
' sixteen results in all. BeforeOpen closes Office before the base setup, and a missing sheet or
' any exception records False.
Imports Microsoft.Office.Interop

Public Class Q3_21
    Inherits Q3Base

    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        Call _Excel.CloseOffice(False)
        ' The base call always receives False, whatever isRestore was passed.
        MyBase.BeforeOpen(False)
    End Sub

#Region " Mark "

    protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim sheetNumber As Integer = Me.findSheetNumber("試験結果")
            If sheetNumber > 0 Then

                With _Excel.App.ActiveWorkbook
                    Dim ws As Excel.Worksheet = CType(.Sheets(sheetNumber), Excel.Worksheet)
                    ' Three spellings count for each column. For D46 they are =MAX(試験結果!D5:D44),
                    ' =MAX(D5:D44) and =MAX($D$5:$D$44), and VB Or evaluates every CompFormula
                    ' call.
                    result.AddResult(clsExcelQuest.CompFormula(ws.Range("D46").Formula, "=MAX(試験結果!D5:D44)") Or clsExcelQuest.CompFormula(ws.Range("D46").Formula, "=MAX(D5:D44)") Or
                                     clsExcelQuest.CompFormula(ws.Range("D46").Formula, "=MAX($D$5:$D$44)"))

                    result.AddResult(clsExcelQuest.CompFormula(ws.Range("E46").Formula, "=MAX(試験結果!E5:E44)") Or clsExcelQuest.CompFormula(ws.Range("E46").Formula, "=MAX(E5:E44)") Or
                                     clsExcelQuest.CompFormula(ws.Range("E46").Formula, "=MAX($E$5:$E$44)"))

                    result.AddResult(clsExcelQuest.CompFormula(ws.Range("F46").Formula, "=MAX(試験結果!F5:F44)") Or clsExcelQuest.CompFormula(ws.Range("F46").Formula, "=MAX(F5:F44)") Or
                                     clsExcelQuest.CompFormula(ws.Range("F46").Formula, "=MAX($F$5:$F$44)"))

                    result.AddResult(clsExcelQuest.CompFormula(ws.Range("G46").Formula, "=MAX(試験結果!G5:G44)") Or clsExcelQuest.CompFormula(ws.Range("G46").Formula, "=MAX(G5:G44)") Or
                                     clsExcelQuest.CompFormula(ws.Range("G46").Formula, "=MAX($G$5:$G$44)"))

                    result.AddResult(clsExcelQuest.CompFormula(ws.Range("H46").Formula, "=MAX(試験結果!H5:H44)") Or clsExcelQuest.CompFormula(ws.Range("H46").Formula, "=MAX(H5:H44)") Or
                                     clsExcelQuest.CompFormula(ws.Range("H46").Formula, "=MAX($H$5:$H$44)"))

                    ' I46 follows the same pattern over I5:I44 and is the last of the six column
                    ' checks.
                    result.AddResult(clsExcelQuest.CompFormula(ws.Range("I46").Formula, "=MAX(試験結果!I5:I44)") Or clsExcelQuest.CompFormula(ws.Range("I46").Formula, "=MAX(I5:I44)") Or
                                     clsExcelQuest.CompFormula(ws.Range("I46").Formula, "=MAX($I$5:$I$44)"))

                    ' The remaining ten checks cover C4, D3 through K3 and L4, so a MAX formula
                    ' placed in any of those cells fails the mark.
                    result.AddResult(Not clsOfficeQuest.BeginWith(ws.Range("C4").Formula, "=MAX"))
                    result.AddResult(Not clsOfficeQuest.BeginWith(ws.Range("D3").Formula, "=MAX"))
                    result.AddResult(Not clsOfficeQuest.BeginWith(ws.Range("E3").Formula, "=MAX"))
                    result.AddResult(Not clsOfficeQuest.BeginWith(ws.Range("F3").Formula, "=MAX"))
                    result.AddResult(Not clsOfficeQuest.BeginWith(ws.Range("G3").Formula, "=MAX"))
                    result.AddResult(Not clsOfficeQuest.BeginWith(ws.Range("H3").Formula, "=MAX"))
                    result.AddResult(Not clsOfficeQuest.BeginWith(ws.Range("I3").Formula, "=MAX"))
                    result.AddResult(Not clsOfficeQuest.BeginWith(ws.Range("J3").Formula, "=MAX"))
                    result.AddResult(Not clsOfficeQuest.BeginWith(ws.Range("K3").Formula, "=MAX"))
                    result.AddResult(Not clsOfficeQuest.BeginWith(ws.Range("L4").Formula, "=MAX"))
                End With
            Else
                result.AddResult(False)
            End If

        Catch ex As Exception
            result.AddResult(False)
        End Try
        Return result.IsRight
    End Function
#End Region

End Class
