' Marks indentation on 集計: the labels in A5:A12 must be indented one level, while A4, A13 and B5
' stay unindented.
Imports Microsoft.Office.Interop

Public Class Q2_15
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Const TITLE_SHEET_NAME As String = "集計"
        Dim ret As New clsResult

        Try
            'シートの取得
            Dim sheetNum As Integer = findSheetNumber(TITLE_SHEET_NAME)
            If sheetNum > 0 Then
                Dim wb As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel.Worksheet = wb.Sheets(sheetNum)

                'A5:A12の項目名の字下げ
                ret.AddResult(CInt(sheet.Range("A5:A12").IndentLevel) = 1)
                ' Indenting sets left alignment. A Null from mixed cells fails.
                ret.AddResult(CInt(sheet.Range("A5:A12").HorizontalAlignment) = Excel.XlHAlign.xlHAlignLeft)

                'セルA4,A13についてはそのまま
                ret.AddResult(CInt(sheet.Range("A4").IndentLevel) = 0)
                ret.AddResult(CInt(sheet.Range("A13").IndentLevel) = 0)

                '行ごとの項目名については変更なし
                ret.AddResult(CInt(sheet.Range("B5").IndentLevel) = 0)
            Else
                ret.AddResult(False)
            End If
        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function
End Class
