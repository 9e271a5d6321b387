' Verifies that each cell in C6:C24 on the 月次集計 sheet links to a column AI cell on 日次集計. The
' source row shifts down by one each time the target row crosses a boundary at 14 and 20.
Option Strict Off
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal

Public Class Q1_26
    Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult
        Dim index As Integer
        Dim ws As Excel._Worksheet
        Try
            index = findSheetNumber("月次集計")
            If index > 0 Then
                ws = _Excel.App.ActiveWorkbook.Sheets(index)
                Dim i As Integer
                For i = 6 To 24
                    ' n is the row offset: rows 6 to 13 use 0, rows 14 to 19 use 1 and rows 20 to
                    ' 24 use 2. For example, C6 expects =日次集計!AI6, C14 expects =日次集計!AI15 and C20
                    ' expects =日次集計!AI22.
                    Dim n As Integer
                    If i < 14 Then
                        n = 0
                    ElseIf 14 <= i And i < 20 Then
                        n = 1
                    Else
                        n = 2
                    End If
                    Dim cAddress As String = "C" & i.ToString
                    Dim expectedFormula As String = "=日次集計!AI" & (i + n).ToString
                    ' The cell's Formula must equal the formula string exactly.
                    ret.AddResult(CStr(ws.Range(cAddress).Formula) = expectedFormula)
                Next
            Else
                ret.AddResult(False)
            End If
        Catch ex As Exception
            '万一途中で例外が発生してもそこまでの結果で採点
            ret.AddResult(False)
        End Try
        Return ret.IsRight
    End Function
End Class
