' Checks header, footer and paper settings on two sheets. On "団体総合" the only header or footer text
' allowed is &A in the right header. On "個人総合" the only one allowed is the expected left footer,
' and the page must also be A4 portrait. Each sheet is looked up on its own, so a missing first
' sheet adds one failure and the second sheet is still checked; any exception fails the mark.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Public Class Q4_49
    Inherits Q4Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim index As Integer = findSheetNumber("団体総合")
            If index > 0 Then
                With CType(_Excel.App.ActiveWorkbook.Sheets(index), Excel.Worksheet).PageSetup
                    result.AddResult(.LeftHeader = "")
                    result.AddResult(.CenterHeader = "")
                    ' &A is Excel's header code for the sheet name, so the stored text must be the
                    ' code itself, not the name it prints.
                    result.AddResult(.RightHeader = "&A")
                    result.AddResult(.LeftFooter = "")
                    result.AddResult(.CenterFooter = "")
                    result.AddResult(.RightFooter = "")
                End With
            Else
                result.AddResult(False)
            End If
            ' index is reused here, and this lookup runs whether or not the first sheet was found.
            index = findSheetNumber("個人総合")
            If index > 0 Then
                With CType(_Excel.App.ActiveWorkbook.Sheets(index), Excel.Worksheet).PageSetup
                    result.AddResult(.LeftHeader = "")
                    result.AddResult(.CenterHeader = "")
                    result.AddResult(.RightHeader = "")
                    result.AddResult(.LeftFooter = "体操競技協会")
                    result.AddResult(.CenterFooter = "")
                    result.AddResult(.RightFooter = "")
                    result.AddResult(.PaperSize = XlPaperSize.xlPaperA4)
                    result.AddResult(.Orientation = XlPageOrientation.xlPortrait)
                End With
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try
        Return result.IsRight
    End Function
End Class
