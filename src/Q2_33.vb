' Grades the formulas in J4 and J5 of the 1Q売上 sheet by matching each one against a fixed list of
' accepted spellings through clsExcelQuest.CompFormula. J4 must count the rows of C4:C258 that
' match J3, and J5 must average G4:G258 over those same rows. A cell passes if any one spelling in
' its list matches.
Imports Microsoft.Office.Interop.Excel

Public Class Q2_33
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()

        Try
            Dim sheetNum1 As Integer = Me.findSheetNumber("1Q売上")
            If 0 < sheetNum1 Then
                Dim sheet As _Worksheet = _Excel.App.ActiveWorkbook.Sheets(sheetNum1)

                Dim formulaJ4 As String = sheet.Range("J4").Formula
                Dim formulaJ5 As String = sheet.Range("J5").Formula

                ' Or evaluates every comparison. The list covers COUNTIF and COUNTIFS written with
                ' relative references, with fully absolute references, or with only J3 absolute.
                Dim boolJ4 As Boolean = clsExcelQuest.CompFormula(formulaJ4, "=COUNTIF(C4:C258,J3)") Or _
                                clsExcelQuest.CompFormula(formulaJ4, "=COUNTIF($C$4:$C$258,$J$3)") Or _
                                clsExcelQuest.CompFormula(formulaJ4, "=COUNTIFS(C4:C258,J3)") Or _
                                clsExcelQuest.CompFormula(formulaJ4, "=COUNTIFS($C$4:$C$258,$J$3)") Or _
                                clsExcelQuest.CompFormula(formulaJ4, "=COUNTIF(C4:C258,$J$3)") Or _
                                clsExcelQuest.CompFormula(formulaJ4, "=COUNTIFS(C4:C258,$J$3)")

                ' AVERAGEIFS takes the averaged range first while AVERAGEIF takes it last, so both
                ' argument orders appear in the list.
                Dim boolJ5 As Boolean = clsExcelQuest.CompFormula(formulaJ5, "=AVERAGEIF(C4:C258,J3,G4:G258)") Or _
                                 clsExcelQuest.CompFormula(formulaJ5, "=AVERAGEIF($C$4:$C$258,$J$3,$G$4:$G$258)") Or _
                                 clsExcelQuest.CompFormula(formulaJ5, "=AVERAGEIFS(G4:G258,C4:C258,J3)") Or _
                                 clsExcelQuest.CompFormula(formulaJ5, "=AVERAGEIFS($G$4:$G$258,$C$4:$C$258,$J$3)") Or _
                                 clsExcelQuest.CompFormula(formulaJ5, "=AVERAGEIFS(G4:G258,C4:C258,J3)") Or _
                                 clsExcelQuest.CompFormula(formulaJ5, "=AVERAGEIF(C4:C258,$J$3,G4:G258)") Or _
                                 clsExcelQuest.CompFormula(formulaJ5, "=AVERAGEIFS(G4:G258,C4:C258,$J$3)")

                result.AddResult(boolJ4)
                result.AddResult(boolJ5)
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)

        End Try

        Return result.IsRight
    End Function
End Class
