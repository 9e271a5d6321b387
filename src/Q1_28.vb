Option Strict Off
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal

''' <summary>
''' Grades one answer by finding the sheet named 10月 and checking whether K5's formula matches any
''' of four accepted AVERAGEIF/AVERAGEIFS forms, recording a single pass or fail.
''' </summary>
Public Class Q1_28
    Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult
        Dim index As Integer
        Try
            index = findSheetNumber("10月")
            ' A non-positive index is recorded as a fail, so the result always gets exactly one
            ' entry.
            If index > 0 Then
                ' Option Strict Off permits this late-bound sheet object to be cast implicitly to
                ' a worksheet.
                Dim ws As Excel._Worksheet = _Excel.App.ActiveWorkbook.Sheets(index)
                '計算式
                Dim stFormulaEx() As String = {"=AVERAGEIF(F2:F27,""ヨット"",G2:G27)", "=AVERAGEIF($F$2:$F$27,""ヨット"",$G$2:$G$27)", "=AVERAGEIFS(G2:G27,F2:F27,""ヨット"")", "=AVERAGEIFS($G$2:$G$27,$F$2:$F$27,""ヨット"")"}
                Dim j As Integer

                ' K5 must average G2:G27 where F2:F27 is ヨット, using AVERAGEIF or AVERAGEIFS. Only
                ' the all-relative and all-absolute forms of each are listed.
                Dim cellFormula As String = (ws.Range("K5:K5").Formula).ToString
                Dim st As Boolean = False
                ' Matches are ORed, so one hit is enough; for example, the AVERAGEIFS relative
                ' form matches at j = 2.
                For j = 0 To stFormulaEx.Length - 1
                    st = st Or clsExcelQuest.CompFormula(cellFormula, stFormulaEx(j))
                Next j
                ret.AddResult(st)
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
