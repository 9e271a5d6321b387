Imports Microsoft.Office.Interop

Public Class Q1_03
    Inherits Q1Base

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult

        'Cells B:I should be merged in each row from 13 to 16, and the text should be wrapped in rows 14 to 16 only
        Try
            Dim sheetNumber As Integer = findSheetNumber("Sheet1")

            If sheetNumber > 0 Then

                Dim objBook As Excel.Workbook
                Dim objWorksheet As Excel._Worksheet
                Dim objCells As Excel.Range
                objBook = _Excel.App.ActiveWorkbook
                objWorksheet = objBook.Sheets(sheetNumber)

                For i As Integer = 13 To 16
                    objCells = objWorksheet.Range("B" & i.ToString)
                    ret.AddResult(objCells.MergeArea.Columns.Count = 8)
                    ret.AddResult(objCells.MergeArea.Rows.Count = 1)
                    ' Row 13 is merged but must not wrap, while rows 14 to 16 must wrap.
                    If (i = 13) Then
                        ret.AddResult(objCells.WrapText = False)
                    Else
                        ret.AddResult(objCells.WrapText = True)
                    End If
                Next

                'Cells around B13:I16 should not be merged, and the text should not be wrapped in them
                Dim addrList As String() = {"A13", "B12", "I12", "J13", "A16", "B17", "I17", "J16"}

                ' Cells just outside the block catch a merge or wrap that spilled past it.
                For Each addr As String In addrList
                    Dim cell As Excel.Range = objWorksheet.Range(addr)
                    ret.AddResult(cell.MergeCells = False)
                    ret.AddResult(cell.WrapText = False)
                Next

                'The height of the cells in the range B14:I16 must be 38 pts.
                'The height of B13:I13 and B17:I17 must not be 38 pts.
                ret.AddResult(objWorksheet.Range("14:16").RowHeight = 38)
                ret.AddResult(objWorksheet.Range("13:13").RowHeight <> 38)
                ret.AddResult(objWorksheet.Range("17:17").RowHeight <> 38)
            Else
                ret.AddResult(False)
            End If
        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight

    End Function
End Class
