' Checks cell styles and fills in rows 24 to 34 of Sheet1, matching style names as Excel reports
' them, including the Japanese built-in names quoted here.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Q3_24
    Inherits Q3Base

    Protected Overrides Function Mark() As Boolean

        Dim res As New clsResult

        Try

            Dim targetSheet As Integer
            targetSheet = Me.findSheetNumber("Sheet1")

            If targetSheet > 0 Then

                Dim targetBook As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim targetWorksheet As Excel._Worksheet = targetBook.Sheets(targetSheet)

                ' Each row segment is read as one range, so a row passes only when Style.Name for
                ' the whole range equals the expected name.
                res.AddResult(targetWorksheet.Range("B25:F25").Style.Name = "見出し 2")
                res.AddResult(targetWorksheet.Range("B26:F26").Style.Name = "40% - アクセント 3")
                res.AddResult(targetWorksheet.Range("B28:F28").Style.Name = "40% - アクセント 3")
                res.AddResult(targetWorksheet.Range("B30:F30").Style.Name = "40% - アクセント 3")

                ' D32:F34 must carry the 集計 style, while B32:C34 beside it and B24:F24 above the
                ' block must remain Normal.
                res.AddResult(targetWorksheet.Range("D32:F34").Style.Name = "集計")
                res.AddResult(targetWorksheet.Range("B32:C34").Style.Name = "Normal")
                res.AddResult(targetWorksheet.Range("B24:F24").Style.Name = "Normal")

                ' Rows 27, 29 and 31 must have no fill.
                res.AddResult(targetWorksheet.Range("B27:F27").Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone)
                res.AddResult(targetWorksheet.Range("B29:F29").Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone)
                res.AddResult(targetWorksheet.Range("B31:F31").Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone)

            Else
                res.AddResult(False)
            End If

        Catch ex As Exception
            res.AddResult(False)
        End Try

        Return res.IsRight

    End Function

End Class
