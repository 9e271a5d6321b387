' Checks merged cells in rows 24 to 32 of Sheet1. C25 to C31 must each be merged across C:E within
' one row, and the cells around them must not be drawn into those merges.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Q3_25
    Inherits Q3Base

    Protected Overrides Function Mark() As Boolean

        Dim res As New clsResult

        Try

            Dim targetSheet As Integer
            targetSheet = Me.findSheetNumber("Sheet1")

            If targetSheet > 0 Then

                Dim targetBook As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim targetWorksheet As Excel._Worksheet = targetBook.Sheets(targetSheet)

                Dim targetRange As Excel.Range
                Dim i As Integer
                Dim cellAddress As String

                ' Each of C25 to C31 must be merged across exactly three columns (C:E) within its
                ' own row. Header row 25 must be centred, and the other rows must stay at
                ' xlGeneral.
                For i = 25 To 31
                    ' For i = 25 the address is C25. MergeArea of a merged cell covers the whole
                    ' block, so a C25:E25 merge gives three columns and one row.
                    cellAddress = "C" & i.ToString
                    targetRange = targetWorksheet.Range(cellAddress)
                    res.AddResult(targetRange.MergeArea.Columns.Count = 3)
                    res.AddResult(targetRange.MergeArea.Rows.Count = 1)
                    If i = 25 Then
                        res.AddResult(targetRange.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter)
                    Else
                        res.AddResult(targetRange.HorizontalAlignment = Excel.XlHAlign.xlHAlignGeneral)
                    End If
                Next

                'BとF列の２５～31行目
                For i = 25 To 31
                    ' An unmerged cell's MergeArea is the cell itself, so a count of 1 in columns
                    ' B and F shows that no merge spread left or right.
                    cellAddress = "B" & i.ToString
                    res.AddResult(targetWorksheet.Range(cellAddress).MergeArea.Columns.Count = 1)
                    cellAddress = "F" & i.ToString
                    res.AddResult(targetWorksheet.Range(cellAddress).MergeArea.Columns.Count = 1)
                Next

                ' C24 and C32, just above and below the block, must also stay unmerged.
                res.AddResult(targetWorksheet.Range("C24").MergeArea.Columns.Count = 1)
                res.AddResult(targetWorksheet.Range("C32").MergeArea.Columns.Count = 1)

            Else
                res.AddResult(False)
            End If

        Catch ex As Exception
            res.AddResult(False)
        End Try

        Return res.IsRight

    End Function

End Class
