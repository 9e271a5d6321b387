' Grades the column outline of the 日次集計 sheet in mogi1-kadai5.xlsx, and reopens that file from the
' study folder on the desktop before checking it. Each check appends one Boolean to a clsResult,
' and the mark is whatever its IsRight reports. The expected layout has each block of seven daily
' columns at level 3, each month's total column at level 2 and the grand total at level 1. Only
' January's detail stays expanded.
Option Strict Off
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Public Class Q1_23
    Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult
        Try
            ' The workbook path is the desktop folder, then the two study folder names taken from
            ' clsMos, then the file name.
            Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim filename As String = IO.Path.Combine(folder, "mogi1-kadai5.xlsx")
            ' Closing before opening makes the graded workbook the copy on disk, so later reads of
            ' ActiveWorkbook see that file.
            _App.CloseFile()
            _App.OpenFile(filename)

            Dim index As Integer = findSheetNumber("日次集計")
            If index > 0 Then
                ' Sheets is 1-based, so a missing sheet (index not positive) fails. Below,
                ' automatic outline styles must be off and summary columns on the right.
                Dim ws As Excel._Worksheet = _Excel.App.ActiveWorkbook.Sheets(index)
                'アウトラインのスタイル解除 
                ret.AddResult(Not ws.Outline.AutomaticStyles)
                '集計行の設定 右端
                ret.AddResult(ws.Outline.SummaryColumn = Excel.XlSummaryColumn.xlSummaryOnRight)
                Dim rng1 As Excel.Range
                Dim rng2 As Excel.Range
                Dim rng3 As Excel.Range
                Dim rng4 As Excel.Range
                Dim rng5 As Excel.Range
                Dim rng6 As Excel.Range
                Dim rng7 As Excel.Range
                Dim rng8 As Excel.Range

                '1月ＯＫ
                rng1 = ws.Columns("C:I")
                ret.AddResult(CInt(rng1.OutlineLevel) = 3)
                ret.AddResult(Not CBool(rng1.Hidden))
                '1月合計
                rng2 = ws.Columns("J")
                ' Each total column (J, R, Z and AH) must be at level 2 and stay visible, whether
                ' or not its detail block is collapsed.
                ret.AddResult(CInt(rng2.OutlineLevel) = 2)
                ret.AddResult(Not CBool(rng2.Hidden))
                '2月ＯＫ
                rng3 = ws.Columns("K:Q")
                ret.AddResult(CInt(rng3.OutlineLevel) = 3)
                ret.AddResult(CBool(rng3.Hidden))
                '2月合計
                rng4 = ws.Columns("R")
                ret.AddResult(CInt(rng4.OutlineLevel) = 2)
                ret.AddResult(Not CBool(rng4.Hidden))
                '3月ＯＫ
                rng5 = ws.Columns("S:Y")
                ret.AddResult(CInt(rng5.OutlineLevel) = 3)
                ret.AddResult(CBool(rng5.Hidden))
                '3月合計
                Dim rng9 As Excel.Range = ws.Columns("Z")
                ret.AddResult(CInt(rng9.OutlineLevel) = 2)
                ret.AddResult(Not CBool(rng9.Hidden))
                '2H月ＯＫ
                rng6 = ws.Columns("AA:AG")
                ret.AddResult(CInt(rng6.OutlineLevel) = 3)
                ret.AddResult(CBool(rng6.Hidden))
                '2H月合計
                rng7 = ws.Columns("AH")
                ret.AddResult(CInt(rng7.OutlineLevel) = 2)
                ret.AddResult(Not CBool(rng7.Hidden))
                '総合計
                rng8 = ws.Columns("AI")
                ' AI is the only column expected at level 1, the outermost group.
                ret.AddResult(CInt(rng8.OutlineLevel) = 1)
                ret.AddResult(Not CBool(rng8.Hidden))
            Else
                ' A missing sheet records a single failure.
                ret.AddResult(False)
            End If
        Catch ex As Exception
            ' Any error, including one from opening the file, adds a failure on top of the results
            ' already recorded.
            ret.AddResult(False)
        End Try
        Return ret.IsRight
    End Function
End Class
