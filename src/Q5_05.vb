' Reopens mogi5-kadai2.xlsx and checks the number formats on "月刊誌". F4:F15 must use a
' thousands-separated integer format and G4:G15 a dollar currency format, and each is accepted in
' several equivalent spellings. Rows 1 to 3 of both columns must stay General. A missing sheet or
' any exception fails the mark.
Imports Microsoft.Office.Interop
Imports System.IO
Public Class Q5_05 : Inherits Q5Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult

        Dim studyFolder As String = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory), _
                                                clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim filePath As String = Path.Combine(studyFolder, "mogi5-kadai2.xlsx")

        ' ファイルを開く
        _App.CloseFile()
        ' Closing first makes the reopened file the ActiveWorkbook read below, and the name check
        ' confirms it.
        _App.OpenFile(filePath)

        Try
            result.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi5-kadai2.xlsx")

            Dim index As Integer = findSheetNumber("月刊誌")
            If index > 0 Then
                Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim ws As Excel.Worksheet = CType(book.Sheets(index), Excel.Worksheet)
                ' A multi-cell range reports one format only when all its cells share it; mixed
                ' formats come back as Null rather than a string, so a partly formatted range
                ' cannot pass.
                result.AddResult(CStr(ws.Range("F4:F15").NumberFormat) = "#,##0_);[Red](#,##0)" Or _
                                 CStr(ws.Range("F4:F15").NumberFormat) = "#,##0_ " Or _
                                 CStr(ws.Range("F4:F15").NumberFormat) = "#,##0_ ;[Red]-#,##0 ")
                ' Both General and an empty string count as the default, and checking the header
                ' rows shows the format was not applied to the whole column.
                result.AddResult(CStr(ws.Range("F1:F3").NumberFormat) = "General" Or CStr(ws.Range("F1:F3").NumberFormat) = "")
                result.AddResult(CStr(ws.Range("G4:G15").NumberFormat) = "$#,##0_);[Red]($#,##0)" _
                                Or CStr(ws.Range("G4:G15").NumberFormat) = "$#,##0_ " _
                                Or CStr(ws.Range("G4:G15").NumberFormat) = "$#,##0_ ;[Red]-$#,##0 " _
                                Or CStr(ws.Range("G4:G15").NumberFormat) = "$#,##0_);($#,##0)")
                ' The same header-row check is repeated for column G.
                result.AddResult(CStr(ws.Range("G1:G3").NumberFormat) = "General" Or CStr(ws.Range("G1:G3").NumberFormat) = "")
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function
End Class
