Imports Microsoft.Office.Interop
Public Class Q5_04 : Inherits Q5Base
    ''' <summary>
    ''' Scores the active workbook as a series of pass/fail checks collected in result.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult

        Try
            Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
            ' All checks require exactly two sheets, with 採用状況 placed before 判定基準.
            If book.Sheets.Count = 2 Then
                Dim index1 As Integer = findSheetNumber("採用状況")
                Dim index2 As Integer = findSheetNumber("判定基準")
                ' VB's And evaluates both sides, so this passes only when 採用状況 has a positive
                ' index and 判定基準 comes after it.
                result.AddResult(index1 > 0 And index2 > index1)
                ' A sheet name that isn't a valid index makes Sheets() throw, which lands in the
                ' Catch.
                Dim ws1 As Excel.Worksheet = book.Sheets(index1)
                Dim ws2 As Excel.Worksheet = book.Sheets(index2)
                result.AddResult(CStr(ws1.Range("H4").Text) = "")
                result.AddResult(CStr(ws2.Range("A1").Text) = "採用見込判定")
                ' CInt rounds before comparing, so a size of 11.4 still counts as 11.
                result.AddResult(CInt(ws2.Range("A1").Font.Size) = 11)
                ' RGB packs red + green*256 + blue*65536, so 237 + 32000 + 3211264 = 3243501.
                result.AddResult(CDbl(ws2.Range("A1").Font.Color) = RGB(237, 125, 49))
                result.AddResult(CBool(ws2.Range("A1").Font.Bold))
                ' The name 判定 must cover A1:B6 on 判定基準.
                result.AddResult(ws2.Range("判定基準!判定").Address = "$A$1:$B$6")
            End If
        Catch ex As Exception
            ' Any exception adds one failed check, however many checks already passed.
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function
End Class
