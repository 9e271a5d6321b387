' Checks the stored purchase prices (G28:G30) and sale prices (H28:H30) of the last three rows on
' 取扱商品.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Q5_21
    Inherits Q5Base

    Protected Overrides Function Mark() As Boolean
        Dim objRes As New clsResult()
        Try


            Dim shtNo As Integer = findSheetNumber("取扱商品")
            If shtNo > 0 Then
                Dim sht As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(shtNo)
                ' CStr of a numeric Value gives plain digits without separators, so a stored 2450
                ' matches regardless of number format, while 2450.5 or text such as "2,450" fails.
                objRes.AddResult(CStr(sht.Range("G28").Value) = "2450")
                objRes.AddResult(CStr(sht.Range("G29").Value) = "1500")
                objRes.AddResult(CStr(sht.Range("G30").Value) = "2100")
                objRes.AddResult(CStr(sht.Range("H28").Value) = "3500")
                objRes.AddResult(CStr(sht.Range("H29").Value) = "2100")
                objRes.AddResult(CStr(sht.Range("H30").Value) = "3000")
            Else
                objRes.AddResult(False)
            End If

        Catch ex As Exception
            objRes.AddResult(False)
        End Try
        Return objRes.IsRight
    End Function
End Class
