Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports VBIDE = Microsoft.Vbe.Interop

''' <summary>
''' 必須 50 商品IDを利用して型番コンポーネントを抽出する
''' </summary>
Public Class Q1_21
    Inherits Q1Base

    ''' <summary>
    ''' Grades the 商品 sheet by locating it by name, reading the formulas in D2, E2 and F2, and
    ''' recording one pass or fail per cell into a clsResult whose IsRight becomes the answer; a
    ''' missing sheet or any exception adds a single False instead.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult

        Try
            ' A number below 1 is treated as the sheet not being found.
            Dim shtNo As Integer = findSheetNumber("商品")
            If 1 <= shtNo Then
                Dim objWorkSheet As Worksheet
                objWorkSheet = _Excel.App.ActiveWorkbook.Sheets(shtNo)
                ' Only row 2 is checked. Each column accepts a plain, column-absolute or
                ' structured [@商品型番] reference: D takes the first 3 characters, E the 5th, and F
                ' the last 3.
                ret.AddResult(clsExcelQuest.CompFormula(objWorkSheet.Range("D2").Formula, "=LEFT(A2,3)") Or clsExcelQuest.CompFormula(objWorkSheet.Range("D2").Formula, "=LEFT($A2,3)") Or clsExcelQuest.CompFormula(objWorkSheet.Range("D2").Formula, "=LEFT([@商品型番],3)"))
                ' Or here does not short-circuit, so all three CompFormula comparisons run before
                ' the one combined result is added.
                ret.AddResult(clsExcelQuest.CompFormula(objWorkSheet.Range("E2").Formula, "=MID(A2,5,1)") Or clsExcelQuest.CompFormula(objWorkSheet.Range("E2").Formula, "=MID($A2,5,1)") Or clsExcelQuest.CompFormula(objWorkSheet.Range("E2").Formula, "=MID([@商品型番],5,1)"))
                ret.AddResult(clsExcelQuest.CompFormula(objWorkSheet.Range("F2").Formula, "=RIGHT(A2,3)") Or clsExcelQuest.CompFormula(objWorkSheet.Range("F2").Formula, "=RIGHT($A2,3)") Or clsExcelQuest.CompFormula(objWorkSheet.Range("F2").Formula, "=RIGHT([@商品型番],3)"))

            Else
                ' One False marks the missing sheet as a failed check.
                ret.AddResult(False)
            End If
        Catch ex As Exception
            ' Results already added before the exception stay in ret alongside this False.
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function


End Class
