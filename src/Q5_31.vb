' Marks a column of LEFT formulas on the sheet 11月. Each cell in E4:E107 must take the first
' character of the code in column D, written in any one of six accepted forms. The header E3 and
' the cell below the data, E108, must not begin with =LEFT. BeforeOpen closes the Office session
' before running the base class's opening step.
Imports Microsoft.Office.Interop

Public Class Q5_31
    Inherits Q5Base

    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        ' The session is closed before the base step. isRestore is not passed on, so the base call
        ' always receives its default.
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen()
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult

        Try

            Dim sheetNum As Integer
            sheetNum = findSheetNumber("11月")
            If sheetNum > 0 Then

                Dim book As Excel.Workbook
                Dim sheet As Excel._Worksheet

                book = _Excel.App.ActiveWorkbook
                sheet = CType(book.Worksheets(sheetNum), Excel._Worksheet)

                ' The accepted forms are a structured reference, a relative D reference or a $D
                ' reference, each with or without the explicit length 1, which LEFT takes by
                ' default. For cnt = 10, "=LEFT(D10)" and "=LEFT($D10,1)" both pass.
                For cnt = 4 To 107
                    result.AddResult(CompFormula(sheet.Range("E" & cnt).Formula, "=LEFT([@商品コード],1)") _
                                     Or CompFormula(sheet.Range("E" & cnt).Formula, "=LEFT(D" & cnt & ",1)") _
                                     Or CompFormula(sheet.Range("E" & cnt).Formula, "=LEFT($D" & cnt & ",1)") _
                                     Or CompFormula(sheet.Range("E" & cnt).Formula, "=LEFT([@商品コード])") _
                                     Or CompFormula(sheet.Range("E" & cnt).Formula, "=LEFT(D" & cnt & ")") _
                                     Or CompFormula(sheet.Range("E" & cnt).Formula, "=LEFT($D" & cnt & ")"))
                Next


                ' These two checks require the formula to stop at the data rows, neither
                ' overwriting the header in E3 nor spilling into E108.
                result.AddResult(Not BeginWith(sheet.Range("E3").Formula, "=LEFT"))
                result.AddResult(Not BeginWith(sheet.Range("E108").Formula, "=LEFT"))

            Else
                result.AddResult(False)
            End If

        Catch ex As System.Exception
            result.AddResult(False)
        End Try

        Return result.IsRight

    End Function

End Class
