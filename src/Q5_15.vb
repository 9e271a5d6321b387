' Reopens mogi5-kadai4.xlsx from the study folder on the desktop, then checks the maker name in
' column E and the prefecture in column F for rows 5 to 30 of the 取扱商品 sheet. Each row adds two
' checks.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Q5_15
    Inherits Q5Base

    Protected Overrides Function Mark() As Boolean
        Dim objRes As New clsResult()
        ' The path is Desktop\_StudyDocumentsFolderName\_StudyFolderName.
        Dim folderName As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName,
                                      clsMos._StudyFolderName)
        Dim fileName As String = System.IO.Path.Combine(folderName, "mogi5-kadai4.xlsx")
        ' Closing and reopening happen before the Try, so an error while opening the file is not
        ' caught by this method's Catch.
        _App.CloseFile()
        _App.OpenFile(fileName)
        Try
            ' Later lookups all go through ActiveWorkbook, so this confirms that the opened file
            ' actually became the active one.
            objRes.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi5-kadai4.xlsx")

            Dim shtNo As Integer = findSheetNumber("取扱商品")
            If shtNo > 0 Then
                Dim sht As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(shtNo)
                ' Rows 5 to 11 expect the same maker and prefecture, which adds 14 checks.
                For r As Integer = 5 To 11
                    objRes.AddResult(sht.Range("E" & r).Text = "山河酒造店")
                    objRes.AddResult(sht.Range("F" & r).Text = "新潟県")

                Next
                objRes.AddResult(sht.Range("E12").Text = "鶴田銘醸")
                objRes.AddResult(sht.Range("F12").Text = "京都府")
                For r As Integer = 13 To 25
                    ' Rows 13 to 19 expect 米光酒造 and rows 20 to 25 expect 名田酒造. For example, r = 20
                    ' fails r < 20 and takes the Else branch. Column F is 兵庫県 for all 13 rows.
                    If r >= 13 And r < 20 Then
                        objRes.AddResult(sht.Range("E" & r).Text = "米光酒造")
                    Else
                        objRes.AddResult(sht.Range("E" & r).Text = "名田酒造")
                    End If
                    objRes.AddResult(sht.Range("F" & r).Text = "兵庫県")

                Next
                ' The last five rows, 26 to 30, return to a Kyoto maker.
                For r As Integer = 26 To 30
                    objRes.AddResult(sht.Range("E" & r).Text = "ちとせ銘醸")
                    objRes.AddResult(sht.Range("F" & r).Text = "京都府")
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
