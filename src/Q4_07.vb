' Checks the "個人総合" sheet. Cells A9 to A23 must display fifteen given numbers in a fixed order,
' and row 8 must repeat as the print title. The first horizontal page break must sit at A54, and
' the page setup must combine a positive zoom with fit-to one page tall and wide. Each condition
' adds one clsResult entry, and Mark returns IsRight.
Imports Microsoft.Office.Interop

Public Class Q4_07
    Inherits Q4Base

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult()

        Try
            Dim shNo As Integer = findSheetNumber("個人総合")
            ' If findSheetNumber returns zero or less, this whole block is skipped and no entry is
            ' added.
            If 0 < shNo Then
                Dim targetSheet As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(shNo)

                ' Text is the displayed string, so these comparisons depend on the cell's number
                ' format as well as on its value.
                ret.AddResult(CStr(targetSheet.Range("A9").Text) = "2")
                ret.AddResult(CStr(targetSheet.Range("A10").Text) = "15")
                ret.AddResult(CStr(targetSheet.Range("A11").Text) = "37")
                ret.AddResult(CStr(targetSheet.Range("A12").Text) = "70")
                ret.AddResult(CStr(targetSheet.Range("A13").Text) = "88")
                ret.AddResult(CStr(targetSheet.Range("A14").Text) = "8")
                ret.AddResult(CStr(targetSheet.Range("A15").Text) = "17")
                ret.AddResult(CStr(targetSheet.Range("A16").Text) = "23")
                ret.AddResult(CStr(targetSheet.Range("A17").Text) = "26")
                ret.AddResult(CStr(targetSheet.Range("A18").Text) = "47")
                ret.AddResult(CStr(targetSheet.Range("A19").Text) = "6")
                ret.AddResult(CStr(targetSheet.Range("A20").Text) = "20")
                ret.AddResult(CStr(targetSheet.Range("A21").Text) = "44")
                ret.AddResult(CStr(targetSheet.Range("A22").Text) = "63")
                ret.AddResult(CStr(targetSheet.Range("A23").Text) = "97")
                ret.AddResult(targetSheet.PageSetup.PrintTitleRows = "$8:$8")
                ' HPageBreaks is 1-based, and Address() with no arguments gives the absolute form,
                ' such as $A$54.
                ret.AddResult(targetSheet.HPageBreaks(1).Location.Address() = "$A$54")

                ' When Zoom reports False rather than a percentage, CInt turns it into 0, which
                ' then fails the 0 < pageZoom test below.
                Dim pageZoom As Integer = CInt(targetSheet.PageSetup.Zoom)
                ' And does not short-circuit here, so all three page setup values are read, and
                ' all three must hold for one True entry.
                ret.AddResult((0 < pageZoom) And CInt(targetSheet.PageSetup.FitToPagesTall) = 1 _
                              And CInt(targetSheet.PageSetup.FitToPagesWide) = 1)
            End If
        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function
End Class
