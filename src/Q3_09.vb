''' <summary>
''' Checks the header row and the total formula on the sales-by-branch sheet of the active workbook,
''' after BeforeOpen closes Office ahead of the base preparation.
''' </summary>
Public Class Q3_09
    Inherits Q3Base

    ''' <summary>
    ''' isRestore is ignored: the base preparation always receives False.
    ''' </summary>
    Public Overrides Sub BeforeOpen(Optional isRestore As Boolean = False)
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As clsResult = New clsResult

        Try
            Dim sheetNum As Integer = findSheetNumber("営業所別売上")
            If sheetNum <= 0 Then
                result.AddResult(False)
            Else
                Dim objBook As Microsoft.Office.Interop.Excel.Workbook
                objBook = _Excel.App.ActiveWorkbook

                Dim ws As Microsoft.Office.Interop.Excel._Worksheet
                ws = objBook.Sheets(sheetNum)

                ' O9 must hold SUM(C9:N9) and P9 must not start with =SUM, but only when months
                ' start in C3. The C3 test is repeated below as its own result, so a sheet laid
                ' out any other way fails even though the formula checks are skipped.
                If ws.Range("C3").Text = "4月" Then
                    result.AddResult(clsExcelQuest.CompFormula(ws.Range("O9").Formula, "=SUM(C9:N9)"))
                    result.AddResult(Not clsOfficeQuest.BeginWith(ws.Range("P9").Formula, "=SUM"))
                End If

                result.AddResult(ws.Range("C3").Text = "4月")
                result.AddResult(ws.Range("O3").Text = "合計")
                result.AddResult(ws.Range("P3").Text = "売上推移")
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function
End Class
