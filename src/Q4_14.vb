''' <summary>
''' Grades a task across two sheets. On the summary sheet, C15 must hold 7995. On the sales list,
''' every row in 4 to 500 whose column H names the given product must not hold 7995 in column K.
''' </summary>
Public Class Q4_14
    Inherits Q4Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()

        Try
            Dim sheetNumber As Integer = -1
            Dim sheet As Microsoft.Office.Interop.Excel._Worksheet
            sheetNumber = findSheetNumber("商品別集計")
            If sheetNumber <= 0 Then
                ' A missing sheet returns False at once, skipping the result object and the Catch.
                Return False
            End If

            sheet = _Excel.App.ActiveWorkbook.Sheets(sheetNumber)
            result.AddResult(CStr(sheet.Range("C15").Value) = "7995")

            sheetNumber = findSheetNumber("売上一覧")
            If sheetNumber <= 0 Then
                Return False
            End If

            sheet = _Excel.App.ActiveWorkbook.Sheets(sheetNumber)

            For i As Integer = 4 To 500 Step 1
                Dim cellproduct As Microsoft.Office.Interop.Excel.Range = sheet.Range("H" & i)
                Dim cellnum As Microsoft.Office.Interop.Excel.Range = sheet.Range("K" & i)

                If CStr(cellproduct.Value) = "食品クーポン10000" Then
                    Dim value As String = CStr(cellnum.Value)
                    ' One check is added per matching row; if no row matches, only the C15 check
                    ' counts.
                    result.AddResult(value <> "7995")

                End If
            Next
        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function

End Class
