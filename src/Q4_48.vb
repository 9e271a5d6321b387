' Marks the "個人総合" sheet as right only when its page setup fits the print to one page wide and one
' page tall with fixed zoom off; a missing sheet or any exception records a failure.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Public Class Q4_48
    Inherits Q4Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim index As Integer = findSheetNumber("個人総合")
            If index > 0 Then
                With CType(_Excel.App.ActiveWorkbook.Sheets(index), Excel.Worksheet).PageSetup
                    result.AddResult(CInt(.FitToPagesWide) = 1)
                    result.AddResult(CInt(.FitToPagesTall) = 1)
                    ' Zoom reads back as False while fit-to-pages scaling is active, so this
                    ' passes only in that mode.
                    result.AddResult(Not CBool(.Zoom))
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
