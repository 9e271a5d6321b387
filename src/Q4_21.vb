' Grades the COUNTIF and AVERAGEIF formulas on the 評価ポイント sheet. Each cell's Formula text is
' compared with CompFormula against a set of accepted spellings. BeginWith then checks that the
' fills stop at K14 and K20. Every row adds one result, and a missing sheet or any exception adds
' False.
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Public Class Q4_21
    Inherits Q4Base

    '/* 採点基準 */
    '/* セルK4-K14に"=COUNTIF(H$4:H$25,J4)" */
    '/* どちらかが絶対参照であればOKとする */

    '/* セルK17～K20に"=AVERAGEIF(D$4:D$25,J17,H$4:H$25)" */
    '/* どちらかが絶対参照であればOKとする */

    Protected Overrides Function Mark() As Boolean
        Dim clsr As New clsResult

        Try
            Dim SheetNumber As Integer = findSheetNumber("評価ポイント")
            If SheetNumber > 0 Then
                Dim xlBook As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim xlSheet As Excel._Worksheet = xlBook.Sheets(SheetNumber)
                Dim row As Long

                ' Rows 4 to 14 give 11 results. Each row accepts eight spellings: COUNTIF or
                ' COUNTIFS, a row-absolute or fully absolute data range, and a relative or
                ' column-absolute criterion cell, e.g. row 5 accepts =COUNTIF(H$4:H$25,J5).
                For row = 4 To 14
                    clsr.AddResult(CompFormula(xlSheet.Range("K" & row).Formula, "=COUNTIF(H$4:H$25,J" & row & ")") Or
                                   CompFormula(xlSheet.Range("K" & row).Formula, "=COUNTIF(H$4:H$25,$J" & row & ")") Or
                                   CompFormula(xlSheet.Range("K" & row).Formula, "=COUNTIF($H$4:$H$25,J" & row & ")") Or
                                   CompFormula(xlSheet.Range("K" & row).Formula, "=COUNTIF($H$4:$H$25,$J" & row & ")") Or
                                   CompFormula(xlSheet.Range("K" & row).Formula, "=COUNTIFS(H$4:H$25,J" & row & ")") Or
                                   CompFormula(xlSheet.Range("K" & row).Formula, "=COUNTIFS(H$4:H$25,$J" & row & ")") Or
                                   CompFormula(xlSheet.Range("K" & row).Formula, "=COUNTIFS($H$4:$H$25,J" & row & ")") Or
                                   CompFormula(xlSheet.Range("K" & row).Formula, "=COUNTIFS($H$4:$H$25,$J" & row & ")")
                                   )
                Next
                ' Rows 17 to 20 give four results. The AVERAGEIFS forms put the average range H
                ' first and the criteria range D second, following that function's argument order.
                For row = 17 To 20
                    clsr.AddResult(CompFormula(xlSheet.Range("K" & row).Formula, "=AVERAGEIF(D$4:D$25,J" & row & ",H$4:H$25)") Or
                                   CompFormula(xlSheet.Range("K" & row).Formula, "=AVERAGEIF(D$4:D$25,$J" & row & ",H$4:H$25)") Or
                                   CompFormula(xlSheet.Range("K" & row).Formula, "=AVERAGEIF($D$4:$D$25,J" & row & ",$H$4:$H$25)") Or
                                   CompFormula(xlSheet.Range("K" & row).Formula, "=AVERAGEIF($D$4:$D$25,$J" & row & ",$H$4:$H$25)") Or
                                   CompFormula(xlSheet.Range("K" & row).Formula, "=AVERAGEIFS(H$4:H$25,D$4:D$25,J" & row & ")") Or
                                   CompFormula(xlSheet.Range("K" & row).Formula, "=AVERAGEIFS(H$4:H$25,D$4:D$25,$J" & row & ")") Or
                                   CompFormula(xlSheet.Range("K" & row).Formula, "=AVERAGEIFS($H$4:$H$25,$D$4:$D$25,J" & row & ")") Or
                                   CompFormula(xlSheet.Range("K" & row).Formula, "=AVERAGEIFS($H$4:$H$25,$D$4:$D$25,$J" & row & ")")
                                   )
                Next

                ' K15 and K21 lie just past each filled block, so a matching formula there means
                ' the fill ran one row too far.
                clsr.AddResult(Not BeginWith(xlSheet.Range("K15").Formula, "=COUNTIF"))
                clsr.AddResult(Not BeginWith(xlSheet.Range("K21").Formula, "=AVERAGEIF"))
            Else
                clsr.AddResult(False)
            End If

        Catch ex As Exception
            clsr.AddResult(False)
        End Try

        Return clsr.IsRight
    End Function

End Class
