' Reopens mogi3-kadai5.xlsx from the study folder on the desktop, then checks its theme and the
' title row of Sheet1. The theme name is read from theme1.xml in a copy written out by
' clsExcelQuest.WriteExcelXML, and Finally removes that copy whether or not the checks succeed.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Q3_23
    Inherits Q3Base

    Protected Overrides Function Mark() As Boolean

        Dim res As New clsResult
        Dim DocumentsPath As String = IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim FilePath As String = IO.Path.Combine(DocumentsPath, "mogi3-kadai5.xlsx")
        Dim pathDir = ""

        ' Closing first means the checks run against the file just opened from disk, and the name
        ' check records whether that workbook became active.
        _App.CloseFile()
        _App.OpenFile(FilePath)

        Try

            res.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi3-kadai5.xlsx")

            'xmlデータの読み込み
            Dim objXmlDoc = New System.Xml.XmlDocument

            'xmlファイルへの書き込みとキャプション
            pathDir = clsExcelQuest.WriteExcelXML(_Excel.App)

            ' An empty path returns False at once and skips IsRight, though Finally still runs the
            ' delete with that empty path.
            If pathDir.Length <= 0 Then Return False
            objXmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(IO.Path.Combine(pathDir, "xl\theme\theme1.xml")))

            Dim themeMatches As Boolean = False

            ' The theme name is taken from the second attribute of the first a:theme element, so
            ' the check depends on attribute order in theme1.xml.
            If objXmlDoc.GetElementsByTagName("a:theme")(0).Attributes(1).InnerText = "ウィスプ" Then
                themeMatches = True
            End If

            Dim targetSheet As Integer
            targetSheet = Me.findSheetNumber("Sheet1")

            If targetSheet > 0 Then

                Dim targetBook As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim targetWorksheet As Excel._Worksheet = targetBook.Sheets(targetSheet)

                ' Only row 2 may be 35 points high; rows 1 or 3 at 35 fail.
                res.AddResult(targetWorksheet.Range("2:2").RowHeight = 35)
                res.AddResult(targetWorksheet.Range("1:1").RowHeight <> 35)
                res.AddResult(targetWorksheet.Range("3:3").RowHeight <> 35)

                ' A merge area of 5 columns from B2 means B2:F2 is merged.
                res.AddResult(targetWorksheet.Range("B2:F2").HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter)
                res.AddResult(targetWorksheet.Range("B2").MergeArea.Columns.Count = 5)
            Else
                res.AddResult(False)
            End If

            res.AddResult(themeMatches)

        Catch ex As Exception
            res.AddResult(False)
        Finally
            clsExcelQuest.DeleteExcelXML(pathDir)
        End Try

        Return res.IsRight

    End Function

End Class
