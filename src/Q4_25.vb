' Grades indent and alignment on the 請求書 sheet. Every cell of B12:C21 must have indent level 1 and
' left alignment. The neighbouring cells B11, B22, A12 and D12 must have indent level 0. Each cell
' check adds a result, and a missing sheet or any exception adds False.
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Public Class Q4_25
    Inherits Q4Base

    '/* 採点基準 */
    '/* セルB12-C21について全てインデントレベルが1、 左揃えが設定されている*/
    '/* B11と B22 A12 、D12はインデントレベルが設定されていない。*/

    Protected Overrides Function Mark() As Boolean
        Dim clsr As New clsResult

        Try
            Dim SheetNumber As Integer = findSheetNumber("請求書")
            If SheetNumber > 0 Then
                Dim xlBook As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim xlSheet As Excel._Worksheet = xlBook.Sheets(SheetNumber)
                Dim Targetrow As Integer = 12
                Dim Targetcolumn As Integer

                Do Until Targetrow > 21
                    ' Columns are walked as character codes: Chr(66) is B and Chr(67) is C. So 10
                    ' rows times two columns times two checks add 40 results.
                    Targetcolumn = 66
                    Do Until Targetcolumn > 67
                        Dim Targetrange As String = Chr(Targetcolumn) & Targetrow
                        Dim Targetrangeobject As Excel.Range = xlSheet.Range(Targetrange)
                        clsr.AddResult(CInt(Targetrangeobject.IndentLevel) = 1)
                        ' Alignment must be exactly xlHAlignLeft, so General alignment on text
                        ' that only looks left-aligned fails.
                        clsr.AddResult(CInt(Targetrangeobject.HorizontalAlignment) = XlHAlign.xlHAlignLeft)
                        Targetcolumn = Targetcolumn + 1
                    Loop
                    Targetrow = Targetrow + 1
                Loop

                ' These four cells border the block on each side, so an indent here means it was
                ' applied to too large a range.
                clsr.AddResult(CInt(xlSheet.Range("B11").IndentLevel) = 0)
                clsr.AddResult(CInt(xlSheet.Range("B22").IndentLevel) = 0)
                clsr.AddResult(CInt(xlSheet.Range("A12").IndentLevel) = 0)
                clsr.AddResult(CInt(xlSheet.Range("D12").IndentLevel) = 0)
            Else
                clsr.AddResult(False)
            End If

        Catch ex As Exception
            clsr.AddResult(False)
        End Try

        Return clsr.IsRight
    End Function

End Class
