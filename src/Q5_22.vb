' Reopens mogi5-kadai5.xlsx from the study folder, then checks the カード申込者数 sheet. Row 12 must hold
' a MAX formula over rows 5 to 10 in each of columns B to G, and the formula must not spill into
' H12 or B13.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Q5_22
    Inherits Q5Base

    Protected Overrides Function Mark() As Boolean
        Dim objRes As New clsResult()
        Dim folderName As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName,
                                      clsMos._StudyFolderName)
        Dim fileName As String = System.IO.Path.Combine(folderName, "mogi5-kadai5.xlsx")
        ' Closing first means that every check below reads the freshly opened file and not
        ' whatever workbook was active before.
        _App.CloseFile()
        _App.OpenFile(fileName)
        Try
            ' A failed open or a wrong active workbook shows up here as a failing check rather
            ' than as misleading results from another file.
            objRes.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi5-kadai5.xlsx")

            Dim shtNo As Integer = findSheetNumber("カード申込者数")
            If shtNo > 0 Then
                Dim bk As Microsoft.Office.Interop.Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sht As Excel.Worksheet = bk.Sheets(shtNo)
                ' Both relative and row-absolute forms are accepted, e.g. "=MAX(B5:B10)" or
                ' "=MAX(B$5:B$10)". A column-absolute form such as "=MAX($B5:$B10)" fails because
                ' the strings are compared exactly.
                objRes.AddResult(sht.Range("B12").Formula = "=MAX(B5:B10)" Or sht.Range("B12").Formula = "=MAX(B$5:B$10)")
                objRes.AddResult(sht.Range("C12").Formula = "=MAX(C5:C10)" Or sht.Range("C12").Formula = "=MAX(C$5:C$10)")
                objRes.AddResult(sht.Range("D12").Formula = "=MAX(D5:D10)" Or sht.Range("D12").Formula = "=MAX(D$5:D$10)")
                objRes.AddResult(sht.Range("E12").Formula = "=MAX(E5:E10)" Or sht.Range("E12").Formula = "=MAX(E$5:E$10)")
                objRes.AddResult(sht.Range("F12").Formula = "=MAX(F5:F10)" Or sht.Range("F12").Formula = "=MAX(F$5:F$10)")
                objRes.AddResult(sht.Range("G12").Formula = "=MAX(G5:G10)" Or sht.Range("G12").Formula = "=MAX(G$5:G$10)")
                ' These two probes catch a formula copied one column too far right or one row too
                ' far down. An empty cell's Formula does not begin with =MAX, so a blank cell
                ' passes.
                objRes.AddResult(Not clsOfficeQuest.BeginWith(sht.Range("H12").Formula, "=MAX"))
                objRes.AddResult(Not clsOfficeQuest.BeginWith(sht.Range("B13").Formula, "=MAX"))
            Else
                objRes.AddResult(False)
            End If
        Catch ex As Exception
            objRes.AddResult(False)
        End Try

        Return objRes.IsRight
    End Function
End Class
