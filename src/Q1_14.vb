' Grades the 担当者別集計 sheet. Each of rows 4 to 9 in column D must hold a COUNTIF-style formula and
' the expected fill, and row 10 must total columns B to D with SUM and carry set font, fill and
' border formats. E10 must be blank and D10 must use the General format. Every check is added to a
' clsResult whose IsRight becomes the mark. A missing sheet or any exception adds a single False
' instead.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports VBIDE = Microsoft.Vbe.Interop
Imports System.Runtime.InteropServices

''' <summary>
''' 必須 43 担当者別集計を更新する（2）
''' </summary>
Public Class Q1_14
    Inherits Q1Base

    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        ' The office application is closed without reset before the base open runs; isRestore is
        ' not passed on, so the base call gets its own default.
        _Excel.CloseOffice(isReset:=False)

        MyBase.BeforeOpen()
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult

        Try
            ' A number below 1 means the sheet was not found, and the else branch then records one
            ' failure.
            Dim shtNo As Integer = findSheetNumber("担当者別集計")
            If 1 <= shtNo Then
                Dim objWorkSheet As Worksheet
                Dim objWorkBook As Workbook
                objWorkBook = _Excel.App.ActiveWorkbook
                objWorkSheet = objWorkBook.Sheets(shtNo)
                Dim row As Integer
                ' Each entry is a formula prefix without its row number and closing parenthesis.
                ' The sixteen entries cover COUNTIF and COUNTIFS, the table column or the range
                ' C$4:C$34, and A with or without the sheet name and the $ sign.
                Dim arrFormula() As String = {"=COUNTIF(販売店別売上[担当者名],担当者別集計!$A", "=COUNTIF(販売店別売上[担当者名],担当者別集計!A", "=COUNTIF(販売店別売上[担当者名],A", "=COUNTIF(販売店別売上[担当者名],$A", _
                                          "=COUNTIF(販売店別売上!C$4:C$34,担当者別集計!A", "=COUNTIF(販売店別売上!C$4:C$34,担当者別集計!$A", "=COUNTIF(販売店別売上!C$4:C$34,A", "=COUNTIF(販売店別売上!C$4:C$34,$A", _
                                          "=COUNTIFS(販売店別売上[担当者名],担当者別集計!A", "=COUNTIFS(販売店別売上[担当者名],担当者別集計!$A", "=COUNTIFS(販売店別売上[担当者名],A", "=COUNTIFS(販売店別売上[担当者名],$A", _
                                          "=COUNTIFS(販売店別売上!C$4:C$34,担当者別集計!A", "=COUNTIFS(販売店別売上!C$4:C$34,担当者別集計!$A", "=COUNTIFS(販売店別売上!C$4:C$34,A", "=COUNTIFS(販売店別売上!C$4:C$34,$A"}
                Dim strformula As String
                Dim result As Boolean
                Dim objRange As Range
                For row = 4 To 9
                    strformula = objWorkSheet.Range("D" & row).Formula
                    result = False
                    ' The row passes if any variant matches, so result is ORed across all sixteen
                    ' and added only once per row.
                    For i As Integer = 0 To arrFormula.Length - 1
                        ' For example, row 5 with the first entry gives
                        ' "=COUNTIF(販売店別売上[担当者名],担当者別集計!$A5)".
                        Dim testFormula As String = arrFormula(i) & row & ")"
                        Dim compret As Boolean = clsExcelQuest.CompFormula(strformula, testFormula)
                        result = result Or compret
                    Next
                    ret.AddResult(result)
                    Dim lightBlueColor As Double = 15917529
                    Dim whiteColor As Double = 16777215

                    ' Even rows 4, 6 and 8 must have lightBlueColor, and odd rows 5, 7 and 9
                    ' whiteColor.
                    If row Mod 2 = 0 Then
                        ret.AddResult(objWorkSheet.Range("D" & row).Interior.Color = lightBlueColor)
                    ElseIf row Mod 2 = 1 Then
                        ret.AddResult(objWorkSheet.Range("D" & row).Interior.Color = whiteColor)
                    End If
                Next

                ' Row 10 must total rows 4 to 9 in each of columns B, C and D.
                ret.AddResult(clsExcelQuest.CompFormula(objWorkSheet.Range("B10").Formula, "=SUM(B4:B9)"))
                ret.AddResult(clsExcelQuest.CompFormula(objWorkSheet.Range("C10").Formula, "=SUM(C4:C9)"))
                ret.AddResult(clsExcelQuest.CompFormula(objWorkSheet.Range("D10").Formula, "=SUM(D4:D9)"))
                ' Text is the displayed value, so E10 passes only when it shows nothing.
                ret.AddResult(objWorkSheet.Range("E10").Text = "")
                ' Looping over character codes visits B, C and D, and Chr turns each code back
                ' into a column letter.
                For col As Integer = Asc("B") To Asc("D")
                    objRange = objWorkSheet.Range(Chr(col).ToString & "10")
                    ' The fill must be the same value as whiteColor.
                    ret.AddResult(objRange.Interior.Color = 16777215)
                    ret.AddResult(objRange.Font.Size = 11)
                    ret.AddResult(objRange.Font.Bold)
                    ' Both edges must also match the exact colours.
                    ret.AddResult(objRange.Borders(XlBordersIndex.xlEdgeTop).LineStyle = XlLineStyle.xlContinuous)
                    ret.AddResult(objRange.Borders(XlBordersIndex.xlEdgeTop).Color = 12874308)
                    ret.AddResult(objRange.Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble)
                    ret.AddResult(objRange.Borders(XlBordersIndex.xlEdgeBottom).Color = 13998939)
                Next
                ' Only D10 has its number format checked.
                ret.AddResult(objWorkSheet.Range("D10").NumberFormat = "General")
            Else
                ret.AddResult(False)
            End If
        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function


End Class
