' Grades a task by closing the current file, reopening mogi4-kadai3.xlsx from the study folder on
' the desktop, and checking the reopened workbook. It first confirms that the file became the
' active workbook. It then compares the displayed text in B4 through B23 with fixed numbers and
' checks twelve SUBTOTAL formulas in columns K and L at the ends of six row groups. Every check
' goes into one result, and a missing sheet or any exception adds a failure.
Imports Microsoft.Office.Interop

Public Class Q4_13
    Inherits Q4Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()
        ' The path is the desktop folder plus two folder names held by clsMos, so the file read is
        ' the one stored at that location.
        Dim checkBookpath As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim targetPath As String = System.IO.Path.Combine(checkBookpath, "mogi4-kadai3.xlsx")


        ' OpenFile must run after CloseFile so that ActiveWorkbook below refers to the file at
        ' targetPath; both calls sit outside the Try, so an exception from them leaves Mark
        ' uncaught.
        _App.CloseFile()
        _App.OpenFile(targetPath)
        Try
            ' If this check fails, the later checks still run against whatever workbook is active.
            result.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi4-kadai3.xlsx")
            Dim SheetNumber As Integer = findSheetNumber("売上一覧")
            If SheetNumber > 0 Then
                Dim sheet As Excel._Worksheet = _Excel.App.ActiveWorkbook.Sheets(SheetNumber)

                ' Text is the cell as displayed, so number formatting affects the match; for
                ' example, a cell holding 4 shown as 4.0 would not equal "4".
                result.AddResult((CStr(sheet.Range("B4").Text) = "1"))
                result.AddResult((CStr(sheet.Range("B5").Text) = "4"))
                result.AddResult((CStr(sheet.Range("B6").Text) = "20"))
                result.AddResult((CStr(sheet.Range("B7").Text) = "33"))
                result.AddResult((CStr(sheet.Range("B8").Text) = "61"))
                result.AddResult((CStr(sheet.Range("B9").Text) = "74"))
                result.AddResult((CStr(sheet.Range("B10").Text) = "78"))
                result.AddResult((CStr(sheet.Range("B11").Text) = "79"))
                result.AddResult((CStr(sheet.Range("B12").Text) = "113"))
                result.AddResult((CStr(sheet.Range("B13").Text) = "114"))
                result.AddResult((CStr(sheet.Range("B14").Text) = "136"))
                result.AddResult((CStr(sheet.Range("B15").Text) = "153"))
                result.AddResult((CStr(sheet.Range("B16").Text) = "169"))
                result.AddResult((CStr(sheet.Range("B17").Text) = "216"))
                result.AddResult((CStr(sheet.Range("B18").Text) = "219"))
                result.AddResult((CStr(sheet.Range("B19").Text) = "224"))
                result.AddResult((CStr(sheet.Range("B20").Text) = "225"))
                result.AddResult((CStr(sheet.Range("B21").Text) = "232"))
                result.AddResult((CStr(sheet.Range("B22").Text) = "253"))
                result.AddResult((CStr(sheet.Range("B23").Text) = "274"))

                ' Formula returns the formula text, so these are exact string matches. Function 9
                ' sums while skipping other SUBTOTAL results, and each total covers the rows from
                ' the previous total down to the row above it; for example, K90 sums K48:K89 after
                ' the total in K47.
                result.AddResult((CStr(sheet.Range("K47").Formula) = "=SUBTOTAL(9,K4:K46)"))
                result.AddResult((CStr(sheet.Range("L47").Formula) = "=SUBTOTAL(9,L4:L46)"))
                result.AddResult((CStr(sheet.Range("K90").Formula) = "=SUBTOTAL(9,K48:K89)"))
                result.AddResult((CStr(sheet.Range("L90").Formula) = "=SUBTOTAL(9,L48:L89)"))
                result.AddResult((CStr(sheet.Range("K132").Formula) = "=SUBTOTAL(9,K91:K131)"))
                result.AddResult((CStr(sheet.Range("L132").Formula) = "=SUBTOTAL(9,L91:L131)"))
                result.AddResult((CStr(sheet.Range("K182").Formula) = "=SUBTOTAL(9,K133:K181)"))
                result.AddResult((CStr(sheet.Range("L182").Formula) = "=SUBTOTAL(9,L133:L181)"))
                result.AddResult((CStr(sheet.Range("K213").Formula) = "=SUBTOTAL(9,K183:K212)"))
                result.AddResult((CStr(sheet.Range("L213").Formula) = "=SUBTOTAL(9,L183:L212)"))
                result.AddResult((CStr(sheet.Range("K512").Formula) = "=SUBTOTAL(9,K463:K511)"))
                result.AddResult((CStr(sheet.Range("L512").Formula) = "=SUBTOTAL(9,L463:L511)"))
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try


        Return result.IsRight
    End Function

End Class
