' Grades the print areas of two sheets, requiring A1:I10 on 団体総合 and A1:L49 on 個人総合.
Imports Microsoft.Office.Interop
Public Class Q4_45
    Inherits Q4Base

    Protected Overrides Function Mark() As Boolean

        Dim result As New clsResult()
        Try

            Dim sheetNumber1 As Integer = findSheetNumber("団体総合")
            If 0 < sheetNumber1 Then

                Dim targetPageSetup As Excel.PageSetup = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNumber1), Excel.Worksheet).PageSetup
                ' The comparison is an exact string match against the absolute-reference form, so
                ' a different range or an unset print area fails.
                result.AddResult(targetPageSetup.PrintArea = "$A$1:$I$10")
            Else
                result.AddResult(False)
            End If

            ' This sheet is checked even when 団体総合 was missing, since each sheet adds its own
            ' result.
            Dim sheetNumber2 As Integer = findSheetNumber("個人総合")
            If 0 < sheetNumber2 Then

                Dim targetPageSetup As Excel.PageSetup = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNumber2), Excel.Worksheet).PageSetup
                result.AddResult(targetPageSetup.PrintArea = "$A$1:$L$49")
            Else
                result.AddResult(False)
            End If

        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function

End Class
