' Marks achievement column G on 集計. Each of G5:G12 must hold an IF formula giving 達成 when E is at
' least F and 未達成 otherwise. Bottom borders must be thin down to a medium one on G12. G13 must
' stay empty, and G5:G12 must be white, size 11 and not bold. A missing sheet returns False before
' any result is added.
Imports Microsoft.Office.Interop

Public Class Q2_16
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Const TITLE_SHEET_NAME As String = "集計"
        Const goodCase As String = "達成"
        Const badCase As String = "未達成"
        Dim ret As New clsResult

        Try
            'シートの取得
            Dim sheetNum As Integer = findSheetNumber(TITLE_SHEET_NAME)
            If sheetNum <= 0 Then
                Return False
            End If

            Dim wb As Excel.Workbook = _Excel.App.ActiveWorkbook
            Dim sheet As Excel.Worksheet = wb.Sheets(sheetNum)

            Dim r As Integer
            For r = 5 To 12
                Dim formula As String = sheet.Range("G" & r).Formula
                Dim firstCell As String = "E" & r
                Dim secondCell As String = "F" & r
                ' "" and then "$" are prefixed to the cell names, so the first pass tries E5 and
                ' F5 and the second tries $E5 and $F5.
                Dim addMark As String() = New String() {"", "$"}
                Dim marks As String() = New String() {"", "", "", ""}
                Dim res As Boolean
                ' A Dim with an initializer inside the loop runs again on each pass, so OverAll
                ' starts at False for every row.
                Dim OverAll As Boolean = False
                Dim bottomWeight As Integer

                Dim i As Integer
                Dim j As Integer
                For i = 0 To addMark.Length - 1
                    firstCell = addMark(i) & firstCell
                    secondCell = addMark(i) & secondCell

                    ' The four marks are the same test written four ways; for row 7 on the second
                    ' pass, marks(0) is =IF($E7>=$F7,"達成","未達成"). A match with any of the eight
                    ' candidates sets OverAll.
                    marks(0) = "=IF(" & firstCell & ">=" & secondCell & ",""" & goodCase & """,""" & badCase & """)"
                    marks(1) = "=IF(" & secondCell & "<=" & firstCell & ",""" & goodCase & """,""" & badCase & """)"
                    marks(2) = "=IF(" & firstCell & "<" & secondCell & ",""" & badCase & """,""" & goodCase & """)"
                    marks(3) = "=IF(" & secondCell & ">" & firstCell & ",""" & badCase & """,""" & goodCase & """)"

                    For j = 0 To marks.Length - 1
                        res = clsExcelQuest.CompFormula(formula, marks(j))
                        OverAll = OverAll Or res
                    Next
                Next

                ret.AddResult(OverAll)

                bottomWeight = sheet.Range("G" & r).Borders(Excel.XlBordersIndex.xlEdgeBottom).Weight
                ' Rows 5 to 11 need thin bottom edges, and row 12 needs a medium one.
                If r < 12 Then
                    ret.AddResult(bottomWeight = Excel.XlBorderWeight.xlThin)
                End If
                If r = 12 Then
                    ret.AddResult(bottomWeight = Excel.XlBorderWeight.xlMedium)
                End If
            Next

            'セルG13は未入力
            ret.AddResult(clsOfficeQuest.CompStr(sheet.Range("G13").Formula, ""))
            'G5～G12 背景色が00FFFFFF(白)
            ret.AddResult(CDbl(sheet.Range("G5:G12").Interior.Color) = 16777215)
            ' CSng keeps the fraction, so a size of 10.5 or 11.5 fails here.
            ret.AddResult(CSng(sheet.Range("G5:G12").Font.Size) = 11.0)
            ret.AddResult(Not CBool(sheet.Range("G5:G12").Font.Bold))

        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function
End Class
