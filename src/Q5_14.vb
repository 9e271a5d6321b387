' Checks the sheet named 使用料 in the active workbook and records one pass/fail per expected
' heading, note, price text and column width in a clsResult, whose IsRight gives the verdict. A
' missing sheet or any exception adds a failing check.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Q5_14
    Inherits Q5Base

    Protected Overrides Function Mark() As Boolean
        Dim objRes As New clsResult()
        Try
            Dim shtNo As Integer = findSheetNumber("使用料")
            If shtNo > 0 Then
                Dim sht As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(shtNo)
                ' Range.Text is the displayed text, so "2,100" in D5 matches only when the cell
                ' shows the thousands separator; an unformatted 2100 displays "2100" and fails.
                objRes.AddResult(sht.Range("A3").Text = "【使用料】")
                objRes.AddResult(sht.Range("A10").Text = "【備考】")
                objRes.AddResult(sht.Range("A14").Text = "使用当日に、「昼」や「夜」の予約がない場合、時間を延長してご使用いただけます。")
                objRes.AddResult(sht.Range("D4").Text = "小広間")
                objRes.AddResult(sht.Range("D5").Text = "2,100")
                objRes.AddResult(sht.Range("D6").Text = "3,000")
                objRes.AddResult(sht.Range("D7").Text = "2,400")
                objRes.AddResult(sht.Range("D8").Text = "500")
                ' Column A must be exactly 30 wide, while column B must not be, so setting both
                ' columns to 30 fails the second check.
                objRes.AddResult(sht.Range("A:A").ColumnWidth = 30.0)
                objRes.AddResult(sht.Range("B:B").ColumnWidth <> 30.0)
            Else
                objRes.AddResult(False)
            End If
        Catch ex As Exception
            objRes.AddResult(False)
        End Try

        Return objRes.IsRight
    End Function
End Class
