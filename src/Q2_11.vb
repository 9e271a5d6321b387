' Marks ratio column J on 年間集計. Rows 4 to 16 must divide H by I, and J4:J16 must show a
' one-decimal percentage while J17 stays General. Fill, font and borders must match fixed values.
' BeforeOpen closes Office first and always passes False to the base, whatever isRestore is.
Imports Microsoft.Office.Interop

Public Class Q2_11
    Inherits Q2Base

    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub

    Protected Overrides Function Mark() As Boolean

        Dim ret As New clsResult

        Try
            'シートの取得
            Dim sheetNum As Integer = findSheetNumber("年間集計")
            If sheetNum > 0 Then
                Dim wb As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel.Worksheet = wb.Sheets(sheetNum)

                Dim rowNum As Integer
                For rowNum = 4 To 16
                    ' Row 5, for example, accepts =H5/I5 or =$H5/$I5; only these two texts are
                    ' passed to CompFormula.
                    ret.AddResult(clsExcelQuest.CompFormula(sheet.Range("J" & rowNum).Formula, "=H" & rowNum & "/I" & rowNum) _
                                  Or clsExcelQuest.CompFormula(sheet.Range("J" & rowNum).Formula, "=$H" & rowNum & "/$I" & rowNum))
                Next

                ' On a multi-cell range these properties return Null when cells differ, so the
                ' conversion throws and the Catch records a failure.
                ret.AddResult(CStr(sheet.Range("J4:J16").NumberFormat) = "0.0%")
                ret.AddResult(CStr(sheet.Range("J17").NumberFormat) = "General")
                ' 16777215 is &HFFFFFF, which is white.
                ret.AddResult(CDbl(sheet.Range("J4:J16").Interior.Color) = 16777215)
                ' CInt rounds, so a size of 11.4 also passes.
                ret.AddResult(CInt(sheet.Range("J4:J16").Font.Size) = 11.0)
                ret.AddResult(Not CBool(sheet.Range("J4:J16").Font.Bold))
                ' xlEdgeTop on J4:J15 is the outer top edge of that range.
                ret.AddResult(CInt(sheet.Range("J4:J15").Borders(Excel.XlBordersIndex.xlEdgeTop).Weight) = Excel.XlBorderWeight.xlThin)
                ' J9, J15 and J16 each need a medium bottom edge; no other bottom edges in J are
                ' checked.
                ret.AddResult(CInt(sheet.Range("J9").Borders(Excel.XlBordersIndex.xlEdgeBottom).Weight) = Excel.XlBorderWeight.xlMedium)
                ret.AddResult(CInt(sheet.Range("J15").Borders(Excel.XlBordersIndex.xlEdgeBottom).Weight) = Excel.XlBorderWeight.xlMedium)
                ret.AddResult(CInt(sheet.Range("J16").Borders(Excel.XlBordersIndex.xlEdgeBottom).Weight) = Excel.XlBorderWeight.xlMedium)
                ret.AddResult(CInt(sheet.Range("J4:J15").Borders(Excel.XlBordersIndex.xlEdgeTop).Color) = 0.0)
            Else
                ret.AddResult(False)
            End If

        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function
End Class
