' Grades a sheet copy. The workbook must hold exactly two sheets with "2017年" after "2016年". The
' copy must keep the IF formula in C6 while columns B, D and E are empty in rows 6 to 47, and both
' tabs must carry set colors.
Imports Excel = Microsoft.Office.Interop.Excel

'シートのコピー
Public Class Q4_31
    Inherits Q4Base

    'Excelファイルを採点する
    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        Try
            objResult.AddResult(_Excel.App.ActiveWorkbook.Sheets.Count = 2)
            ' The later checks run only when the sheet count check has passed.
            If objResult.IsRight Then
                Dim sn2016 As Integer = findSheetNumber("2016年")
                Dim sn2017 As Integer = findSheetNumber("2017年")
                objResult.AddResult((sn2016 > 0 And sn2017 > sn2016))

                Dim wbk As Excel.Workbook = _Excel.App.ActiveWorkbook
                ' If "2017年" is missing, sn2017 is 0 and indexing Sheets with it throws, which the
                ' Catch records as False.
                With DirectCast(wbk.Sheets(sn2017), Excel.Worksheet)
                    '数式を確認
                    objResult.AddResult(BeginWith(CStr(.Range("C6").Formula), "=IF"))

                    'あとはデータが消えていること
                    For i As Integer = 6 To 47
                        ' Text is the displayed value, so a cell that shows nothing passes even if
                        ' it holds something.
                        objResult.AddResult(CStr(.Range("B" & i).Text) = "")
                        objResult.AddResult(CStr(.Range("D" & i).Text) = "")
                        objResult.AddResult(CStr(.Range("E" & i).Text) = "")
                    Next
                End With

                If sn2016 > 0 And sn2017 > 0 Then
                    With DirectCast(_Excel.App.ActiveWorkbook.Sheets(sn2016), Excel.Worksheet).Tab
                        objResult.AddResult(.ColorIndex = 42)        'シートの見出し色
                        objResult.AddResult(.ThemeColor = Excel.XlThemeColor.xlThemeColorAccent1)         'テーマの色
                    End With

                    With DirectCast(_Excel.App.ActiveWorkbook.Sheets(sn2017), Excel.Worksheet).Tab
                        objResult.AddResult(.ColorIndex = 46)        'シートの見出し色
                        objResult.AddResult(.ThemeColor = Excel.XlThemeColor.xlThemeColorAccent2)         'テーマの色
                    End With
                End If
            End If
        Catch ex As Exception
            objResult.AddResult(False)
        End Try

        Return objResult.IsRight

    End Function

End Class
