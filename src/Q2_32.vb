' Grades the 1Q売上 sheet after reloading the study workbook from disk. It compares the displayed
' text of F1 with that of 上期集計!A3, then checks F1's font style, font size, double bottom border,
' and whether its formula text begins with 東南アジア.
Imports Microsoft.Office.Interop.Excel

Public Class Q2_32
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()

        Try
            Dim bookPath As String
            Dim studyFolder As String
            studyFolder = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            bookPath = System.IO.Path.Combine(studyFolder, "mogi2-kadai7.xlsx")
            ' Closing and reopening mogi2-kadai7.xlsx means the checks see the saved file, so any
            ' changes that were not saved are not graded.
            _App.CloseFile()
            _App.OpenFile(bookPath)

            Dim sheetNum1 As Integer = Me.findSheetNumber("1Q売上")
            Dim sheetNum2nd As Integer = Me.findSheetNumber("上期集計")
            If 0 < sheetNum1 And 0 < sheetNum2nd Then
                Dim sheet As _Worksheet = _Excel.App.ActiveWorkbook.Sheets(sheetNum1)
                Dim sheet2 As _Worksheet = _Excel.App.ActiveWorkbook.Sheets(sheetNum2nd)
                ' Text compares the displayed strings, so the two cells must look the same as
                ' shown, not merely hold equal underlying values.
                result.AddResult(sheet.Range("F1").Text = sheet2.Range("A3").Text)
                result.AddResult(sheet.Range("F1").Font.FontStyle = "標準")
                result.AddResult(sheet.Range("F1").Font.Size = 11)
                result.AddResult(sheet.Range("F1").Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble)
                result.AddResult(clsOfficeQuest.BeginWith(sheet.Range("F1").Formula, "東南アジア"))
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try
        Return result.IsRight
    End Function
End Class
