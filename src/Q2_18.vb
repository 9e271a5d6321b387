' Marks column widths on メニュー against ranges in character units: A from 14.63 to 16.75, B from 27
' to 27.5, and C from 6.88 to 9.25.
Imports Microsoft.Office.Interop

Public Class Q2_18
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult

        Try
            Dim sheetNum As Integer = findSheetNumber("メニュー")
            If sheetNum > 0 Then
                With _Excel.App
                    Dim wb As Excel.Workbook = .ActiveWorkbook
                    Dim sheet As Excel.Worksheet = wb.Sheets(sheetNum)

                    '列幅を計算
                    '１文字(全角文字数3)あたりのポイント数ドットで数えた方が確実
                    Dim widthA As Double = sheet.Range("A:A").ColumnWidth
                    Dim widthB As Double = sheet.Range("B:B").ColumnWidth
                    Dim widthC As Double = sheet.Range("C:C").ColumnWidth

                    ret.AddResult(14.63 <= widthA And widthA <= 16.75) '全角6文字分
                    ret.AddResult(27 <= widthB And widthB <= 27.5)     '全角10文字分
                    ret.AddResult(6.88 <= widthC And widthC <= 9.25)   '全角3文字分
                End With
            Else
                ret.AddResult(False)
            End If
        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function

End Class
