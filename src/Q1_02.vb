Imports Microsoft.Office.Interop

Public Class Q1_02
    Inherits Q1Base

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult

        'Text and cells should be right-aligned in B20:B21 and B25:B28
        Try
            Dim sheetNumber As Integer = findSheetNumber("Sheet1")

            If sheetNumber > 0 Then
                Dim objBook As Excel.Workbook
                Dim objWorksheet As Excel._Worksheet
                objBook = _Excel.App.ActiveWorkbook
                objWorksheet = objBook.Sheets(sheetNumber)

                ' -4152 is Excel's xlRight. On a multi-cell range the property holds one value
                ' only when every cell shares it.
                ret.AddResult(objWorksheet.Range("B20:B21").HorizontalAlignment = -4152)
                ret.AddResult(objWorksheet.Range("B25:B28").HorizontalAlignment = -4152)

                'Text and cells should not be right-aligned in the cells around these ranges
                ret.AddResult(objWorksheet.Range("A19:A22").HorizontalAlignment <> -4152)
                ret.AddResult(objWorksheet.Range("B19").HorizontalAlignment <> -4152)
                ret.AddResult(objWorksheet.Range("C19:C22").HorizontalAlignment <> -4152)
                ret.AddResult(objWorksheet.Range("B22").HorizontalAlignment <> -4152)
                ret.AddResult(objWorksheet.Range("A24:A29").HorizontalAlignment <> -4152)
                ret.AddResult(objWorksheet.Range("B24").HorizontalAlignment <> -4152)
                ret.AddResult(objWorksheet.Range("C24:C29").HorizontalAlignment <> -4152)
                ret.AddResult(objWorksheet.Range("B30").HorizontalAlignment <> -4152)

                'the width of each column from B through D must be 11.5 characters
                ret.AddResult(objWorksheet.Range("B:D").ColumnWidth = 11.5)

                'The width of the A and E columns must not be 11.5 characters
                ret.AddResult(objWorksheet.Range("A:A").ColumnWidth <> 11.5)
                ret.AddResult(objWorksheet.Range("E:E").ColumnWidth <> 11.5)
            Else
                ret.AddResult(False)
            End If
        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight

    End Function
End Class
