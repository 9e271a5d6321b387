' Passes only when the 優勝回数 sheet's page setup uses landscape orientation. A missing sheet or any
' exception records a failure instead.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Public Class Q2_39
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()

        Try
            Dim sheetNum As Integer = findSheetNumber("優勝回数")

            If sheetNum > 0 Then
                Dim ps As Excel.PageSetup
                '印刷の向き
                Dim sheet As Excel._Worksheet = _Excel.App.ActiveWorkbook.Sheets(sheetNum)
                ps = sheet.PageSetup
                result.AddResult(ps.Orientation = XlPageOrientation.xlLandscape)
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)

        End Try

        Return result.IsRight
    End Function
End Class
