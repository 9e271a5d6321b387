' Checks that every cell in I5:I30 of 取扱商品 computes sale price minus purchase price, adding one
' check per row.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Q5_16
    Inherits Q5Base

    Protected Overrides Function Mark() As Boolean
        Dim objRes As New clsResult()
        Try
            Dim shtNo As Integer = findSheetNumber("取扱商品")
            If shtNo > 0 Then
                Dim sht As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(shtNo)
                For r As Integer = 5 To 30
                    ' Three exact formula strings are accepted: a structured table reference,
                    ' plain relative references, or column-absolute references. For r = 7 these
                    ' are "=H7-G7" and "=$H7-$G7". Extra spaces or reversed operands fail.
                    objRes.AddResult(sht.Range("I" & r).Formula = "=[@販売価格]-[@仕入価格]" Or
                                     sht.Range("I" & r).Formula = "=H" & r & "-G" & r Or
                                     sht.Range("I" & r).Formula = "=$H" & r & "-$G" & r)
                Next
            Else
                objRes.AddResult(False)
            End If
        Catch ex As Exception
            objRes.AddResult(False)
        End Try

        Return objRes.IsRight
    End Function
End Class
