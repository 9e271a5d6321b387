' Grades a sheet rename: the workbook passes only if "支店名" no longer exists and "支店一覧" exists with
' its own name in A1.
Imports Microsoft.Office.Interop

Public Class Q1_35 : Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        Dim clsR As New clsResult
        Try

            Dim shIndex As Integer
            shIndex = findSheetNumber("支店名")

            '存在すること失敗
            If 0 < shIndex Then Return False

            shIndex = findSheetNumber("支店一覧")
            If shIndex <= 0 Then Return False
            Dim sheet As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(shIndex)

            ' An empty A1 gives a Nothing value whose ToString throws, and the Catch records that
            ' as False.
            clsR.AddResult(sheet.Range("A1:A1").Value.ToString = "支店一覧")
        Catch ex As Exception
            clsR.AddResult(False)
        End Try

        Return clsR.IsRight
    End Function

End Class
