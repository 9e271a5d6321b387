' Marks a task on the 7月 sheet by reading number formats through Excel interop. C5:C35 must carry
' one of three one-decimal formats, and C4, D34 and C36 must stay General; a missing sheet or any
' exception records False.
Imports Microsoft.Office.Interop

Public Class Q3_15
    Inherits Q3Base

#Region " Mark "
    protected Overrides Function Mark() As Boolean
        Dim result As New clsResult

        Try
            Dim sheetNumber As Integer = Me.findSheetNumber("7月")
            If sheetNumber > 0 Then

                With _Excel.App.ActiveWorkbook
                    Dim ws As Excel.Worksheet = CType(.Sheets(sheetNumber), Excel.Worksheet)

                    ' The whole range is read as one format, so this passes only when every cell
                    ' in C5:C35 shares one accepted format; VB Or evaluates all three comparisons.
                    result.AddResult(ws.Range("C5:C35").NumberFormat = "0.0" Or ws.Range("C5:C35").NumberFormat = "0.0_ " Or ws.Range("C5:C35").NumberFormat = "0.0_);[Red](0.0)")
                    result.AddResult(ws.Range("C4").NumberFormat = "General")
                    result.AddResult(ws.Range("D34").NumberFormat = "General")
                    result.AddResult(ws.Range("C36").NumberFormat = "General")

                End With

            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function
#End Region

End Class
