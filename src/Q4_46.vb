Imports Microsoft.Office.Interop
''' <summary>
''' Marks the page-setup task. Mark finds the 団体総合 sheet and records whether its PageSetup uses B5
''' paper in landscape orientation. The checks go into a clsResult, and its IsRight is returned.
''' </summary>
Public Class Q4_46
    Inherits Q4Base

    Protected Overrides Function Mark() As Boolean

        Dim result As New clsResult()
        Try

            Dim sheetNumber As Integer = findSheetNumber("団体総合")
            If 0 < sheetNumber Then

                Dim targetPageSetup As Excel.PageSetup = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNumber), Excel.Worksheet).PageSetup
                ' Paper size and orientation are checked on 団体総合 only, and both must match.
                result.AddResult(targetPageSetup.PaperSize = Microsoft.Office.Interop.Excel.XlPaperSize.xlPaperB5)
                result.AddResult(targetPageSetup.Orientation = Microsoft.Office.Interop.Excel.XlPageOrientation.xlLandscape)
            Else
                ' Zero or less from findSheetNumber means the sheet is missing, which fails the
                ' task.
                result.AddResult(False)
            End If
        Catch ex As Exception
            ' Errors reading PageSetup also fail it.
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function

End Class
