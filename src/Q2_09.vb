' Marks the totals row of the table on 商品一覧 covering A3:G32. The row must be shown, 商品名 must
' count, 入庫 and 出庫 must average, and 在庫 must have no total. Each check adds one result, and the
' verdict is ret.IsRight.
Imports Microsoft.Office.Interop

Public Class Q2_09
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult

        Try
            Dim sheetNum As Integer = findSheetNumber("商品一覧")
            If sheetNum > 0 Then
                With _Excel.App
                    Dim wb As Excel.Workbook = .ActiveWorkbook
                    Dim sheet As Excel.Worksheet = wb.Sheets(sheetNum)
                    If sheetNum > 0 Then
                        '合計行があるか
                        If sheet.Range("A3:G32").ListObject IsNot Nothing Then
                            ret.AddResult(sheet.Range("A3:G32").ListObject.ShowTotals)
                            '合計行の計算方法
                            '商品名			個数
                            ret.AddResult(sheet.Range("A3:G32").ListObject.ListColumns("商品名").TotalsCalculation = 3)
                            '入庫			    平均
                            ret.AddResult(sheet.Range("A3:G32").ListObject.ListColumns("入庫").TotalsCalculation = Excel.XlTotalsCalculation.xlTotalsCalculationAverage)
                            '出庫			    平均
                            ret.AddResult(sheet.Range("A3:G32").ListObject.ListColumns("出庫").TotalsCalculation = Excel.XlTotalsCalculation.xlTotalsCalculationAverage)
                            '在庫            なし
                            ret.AddResult(sheet.Range("A3:G32").ListObject.ListColumns("在庫").TotalsCalculation = 0)
                        Else
                            ret.AddResult(False)
                        End If
                    End If
                End With
            Else
                ret.AddResult(False)
            End If
        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function
End Class
