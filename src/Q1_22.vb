' Checks the 店舗 sheet. Its C1 header must read 住所 and its D1 header TEL, its first table must span
' A1:E7, and the 商品 sheet must come before it in the workbook.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports VBIDE = Microsoft.Vbe.Interop


Public Class Q1_22
    Inherits Q1Base

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult

        Try
            Dim shtNoTenpo As Integer = findSheetNumber("店舗")
            Dim shtNoShohin As Integer = findSheetNumber("商品")
            ' Passes only when 店舗 is found and 商品 has a lower sheet number, which places it
            ' earlier in the Sheets order.
            If 1 <= shtNoTenpo And shtNoShohin < shtNoTenpo Then
                Dim objWorkSheet As Worksheet
                objWorkSheet = _Excel.App.ActiveWorkbook.Sheets(shtNoTenpo)
                ' An empty header cell has a Value of Nothing, so ToString raises an exception and
                ' the Catch records a failure.
                ret.AddResult(objWorkSheet.Range("C1:C1").Value.ToString() = "住所")
                ret.AddResult(objWorkSheet.Range("D1:D1").Value.ToString() = "TEL")
                ' If the sheet has no table, Item(1) raises an exception, which also ends in the
                ' Catch.
                ret.AddResult(objWorkSheet.ListObjects.Item(1).Range.Address = "$A$1:$E$7")
            Else
                ret.AddResult(False)
            End If
        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function


End Class
