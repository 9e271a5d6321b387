Imports Microsoft.Office.Interop
''' <summary>
''' Marks the print-centering task. Mark finds the 団体総合 sheet and adds checks on its PageSetup
''' centering flags to a clsResult, whose IsRight is returned.
''' </summary>
Public Class Q4_47
    Inherits Q4Base

    Protected Overrides Function Mark() As Boolean

        Dim result As New clsResult()
        Try

            Dim sheetNumber As Integer = findSheetNumber("団体総合")
            If 0 < sheetNumber Then

                Dim targetPageSetup As Excel.PageSetup = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNumber), Excel.Worksheet).PageSetup
                ' Horizontal centering must be on and vertical centering off. Both conditions
                ' are required.
                result.AddResult(targetPageSetup.CenterHorizontally)
                result.AddResult(Not targetPageSetup.CenterVertically)
            Else
                ' A sheet number of zero or less counts as not found and adds a failure.
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function

End Class
