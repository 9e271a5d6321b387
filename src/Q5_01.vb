' Reopens mogi5-kadai1.xlsx from the study folder under the desktop and checks the title merge on
' "採用状況". A1 must be merged across six columns in a single row and centred horizontally, and A2
' must stay unmerged.
Imports Microsoft.Office.Interop
Imports System.IO
Public Class Q5_01 : Inherits Q5Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult

        Dim studyFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), _
                                                     clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim filePath As String = Path.Combine(studyFolder, "mogi5-kadai1.xlsx")

        ' ファイルを開く
        _App.CloseFile()
        ' Because CloseFile runs first, the newly opened file becomes the ActiveWorkbook that the
        ' checks below read; the name check at the start of the Try confirms that the right file
        ' is active.
        _App.OpenFile(filePath)

        Try
            result.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi5-kadai1.xlsx")

            Dim index As Integer = findSheetNumber("採用状況")
            If index > 0 Then
                Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim ws As Excel.Worksheet = CType(book.Sheets(index), Excel.Worksheet)
                result.AddResult(ws.Range("A1").MergeArea.Columns.Count = 6)
                result.AddResult(ws.Range("A1").MergeArea.Rows.Count = 1)
                result.AddResult(CInt(ws.Range("A1").HorizontalAlignment) = Excel.XlHAlign.xlHAlignCenter)
                ' The MergeArea of an unmerged cell is the cell itself, so one column here means
                ' A2 was not pulled into the A1 merge.
                result.AddResult(ws.Range("A2").MergeArea.Columns.Count = 1)
            Else
                result.AddResult(False)
            End If

        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function
End Class
