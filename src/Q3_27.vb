' Reopens mogi3-kadai6.xlsx from the study folder on the desktop and checks calculated results on
' the 年間 sheet by their displayed text.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Q3_27
    Inherits Q3Base

    Protected Overrides Function Mark() As Boolean

        Dim res As New clsResult

        Dim DocumentsPath As String = IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim FilePath As String = IO.Path.Combine(DocumentsPath, "mogi3-kadai6.xlsx")

        ' Closing the current file first means the values read are those of the file on disk, and
        ' the name check records whether it became active.
        _App.CloseFile()
        _App.OpenFile(FilePath)

        Try

            res.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi3-kadai6.xlsx")

            Dim targetSheet As Integer
            targetSheet = Me.findSheetNumber("年間")

            If targetSheet > 0 Then

                Dim targetWorksheet As Excel._Worksheet = _Excel.App.ActiveWorkbook.Sheets(targetSheet)

                ' Range.Text is the value as formatted on screen, so each cell must show its
                ' separators or percent sign. A correct value shown without grouping or with
                ' decimals fails; for example, 0.08 formatted as 0% shows 8%.
                res.AddResult(targetWorksheet.Range("C3").Text = "315,553,000")
                res.AddResult(targetWorksheet.Range("D6").Text = "54,181,000")
                res.AddResult(targetWorksheet.Range("D7").Text = "43,413,000")
                res.AddResult(targetWorksheet.Range("D8").Text = "42,500,000")
                res.AddResult(targetWorksheet.Range("D9").Text = "57,429,000")
                res.AddResult(targetWorksheet.Range("D10").Text = "38,979,000")
                res.AddResult(targetWorksheet.Range("D11").Text = "37,007,000")
                res.AddResult(targetWorksheet.Range("D12").Text = "42,044,000")
                res.AddResult(targetWorksheet.Range("C15").Text = "8%")
                res.AddResult(targetWorksheet.Range("C16").Text = "11%")
                res.AddResult(targetWorksheet.Range("C17").Text = "-7%")

            Else
                res.AddResult(False)
            End If

        Catch ex As Exception
            res.AddResult(False)
        End Try

        Return res.IsRight

    End Function

End Class
