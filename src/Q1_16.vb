' Checks 売上一覧 after the extra rows are deleted. Rows 4 to 500 must number 1 to 497 in column A,
' column B must not hold that same number, A3 must read "No." and A501 must be empty.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports VBIDE = Microsoft.Vbe.Interop

''' <summary>
''' 必須 45 売上一覧の余分な行を削除する（1）
''' </summary>
''' <remarks>該当データの判断は削除内容を自動記憶している可能性もあり</remarks>
Public Class Q1_16
    Inherits Q1Base

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult

        Try
            Dim shtNo As Integer = findSheetNumber("売上一覧")
            If 1 <= shtNo Then
                Dim objWorkBook As Workbook
                objWorkBook = _Excel.App.ActiveWorkbook
                Dim objWorkSheet As Worksheet
                objWorkSheet = objWorkBook.Sheets(shtNo)
                ' Column A must hold i - 3 on each row, so row 4 expects "1" and row 500 expects
                ' "497". Each row adds two results, one for column A and one for column B.
                For i As Integer = 4 To 500
                    ret.AddResult(CStr(objWorkSheet.Range("A" & i).Formula) = CStr(i - 3))
                    ret.AddResult(Not (CStr(objWorkSheet.Range("B" & i).Formula) = CStr(i - 3)))
                Next
                ret.AddResult(objWorkSheet.Range("A3").Text = "No.")
                ' A blank A501 shows that the list ends at row 500.
                ret.AddResult(objWorkSheet.Range("A501").Text = "")

            Else
                ret.AddResult(False)
            End If
        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function


End Class
