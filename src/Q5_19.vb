' Checks the page setup of 第1四半期: row 3 repeated as the print title, and the exact text of each
' header and footer section.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Q5_19
    Inherits Q5Base

    Protected Overrides Function Mark() As Boolean
        Dim objRes As New clsResult()
        Try
            Dim shtNo As Integer = findSheetNumber("第1四半期")
            If shtNo > 0 Then
                Dim objWb As Microsoft.Office.Interop.Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim objWs As Excel.Worksheet = objWb.Sheets(shtNo)
                Dim objPageSetup As Excel.PageSetup = objWs.PageSetup
                ' The print title must be stored exactly as the absolute row reference "$3:$3".
                objRes.AddResult(objPageSetup.PrintTitleRows = "$3:$3")
                ' The left header may be blank or the &F file-name code. Every other section must
                ' match exactly, with the centre footer holding the &P page-number code.
                objRes.AddResult(objPageSetup.LeftHeader = "" Or objPageSetup.LeftHeader = "&F")
                objRes.AddResult(objPageSetup.CenterHeader = "")
                objRes.AddResult(objPageSetup.RightHeader = "日本酒")
                objRes.AddResult(objPageSetup.LeftFooter = "")
                objRes.AddResult(objPageSetup.CenterFooter = "&P")
                objRes.AddResult(objPageSetup.RightFooter = "")
            Else
                objRes.AddResult(False)
            End If
        Catch ex As Exception
            objRes.AddResult(False)
        End Try

        Return objRes.IsRight
    End Function
End Class
