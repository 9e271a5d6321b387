''' <summary>
''' Grades formatting on the store sheet by first requiring that no table objects remain, then
''' checking each row range B3:D18 for font, borders, fill and alignment. Row 3 is treated as the
''' header, and the rows below alternate between two fills. Every property is recorded as a separate
''' check, so any single mismatch fails the whole task, while a missing sheet returns False
''' directly.
''' </summary>
Public Class Q4_15
    Inherits Q4Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()

        Try
            Dim sheetNumber As Integer
            sheetNumber = findSheetNumber("店舗")
            If sheetNumber <= 0 Then
                Return False
            End If
            Dim book As Microsoft.Office.Interop.Excel.Workbook = _Excel.App.ActiveWorkbook
            Dim sheet As Microsoft.Office.Interop.Excel._Worksheet = book.Sheets(sheetNumber)

            ' Only the four outer edges of each row range are checked; borders between the cells
            ' inside a row are not.
            Dim edges As Microsoft.Office.Interop.Excel.XlBordersIndex() = {
             Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop,
             Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft,
             Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom,
             Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight}

            result.AddResult(sheet.ListObjects.Count = 0)

            For i As Integer = 3 To 18
                Dim range As Microsoft.Office.Interop.Excel.Range = sheet.Range("B" & i & ":D" & i)

                'フォント関連の設定
                Dim font As Microsoft.Office.Interop.Excel.Font = range.Font
                ' A property read over three cells returns one value only when they agree; a mixed
                ' value that CInt or ToString cannot handle throws, and the Catch records a
                ' failure.
                result.AddResult(CInt(font.Size) = 11)
                result.AddResult(font.Name.ToString() = "游ゴシック")
                If i = 3 Then
                    ' RGB packs red, green and blue into one integer in the same encoding Excel
                    ' uses for Color, so white is 255 + 255×256 + 255×65536 = 16777215.
                    result.AddResult(CInt(font.Color) = RGB(255, 255, 255))
                    result.AddResult(font.FontStyle.ToString() = "太字")

                Else
                    result.AddResult(CInt(font.Color) = RGB(0, 0, 0))
                    result.AddResult(font.FontStyle.ToString() = "標準")
                End If


                '罫線の設定

                Dim borders As Microsoft.Office.Interop.Excel.Borders = range.Borders
                For index As Integer = 0 To edges.Length - 1
                    result.AddResult(CInt(borders.Item(edges(index)).Color) = RGB(155, 194, 230))
                    result.AddResult(CInt(borders.Item(edges(index)).LineStyle) = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous)
                Next
                Dim inter As Microsoft.Office.Interop.Excel.Interior = range.Interior

                If i = 3 Then
                    result.AddResult(CInt(inter.Color) = RGB(91, 155, 213))
                    result.AddResult(CInt(inter.Pattern) = Microsoft.Office.Interop.Excel.XlPattern.xlPatternSolid)
                Else
                    ' Below the header, even rows 4, 6 … 18 expect a solid light blue fill, and
                    ' odd rows 5 … 17 expect white with no pattern.
                    If i Mod 2 = 0 Then
                        result.AddResult(CInt(inter.Color) = RGB(221, 235, 247))
                        result.AddResult(CInt(inter.Pattern) = Microsoft.Office.Interop.Excel.XlPattern.xlPatternSolid)
                    Else
                        result.AddResult(CInt(inter.Color) = RGB(255, 255, 255))
                        result.AddResult(CInt(inter.Pattern) = Microsoft.Office.Interop.Excel.XlPattern.xlPatternNone)
                    End If
                End If

                ' Alignment is compared after CInt conversion against the enum values, general
                ' horizontally and centered vertically, for every row including the header.
                result.AddResult(CInt(range.HorizontalAlignment) = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignGeneral)
                result.AddResult(CInt(range.VerticalAlignment) = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter)


            Next
        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function

End Class
