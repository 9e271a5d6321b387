' Reopens mogi4-kadai6.xlsx from the study folder on the desktop and grades the "2016年" sheet: the
' title font, the header row height, and the dates in column B from July 21 to August 31. Each
' check adds to one clsResult, and any exception adds False.
Imports Excel = Microsoft.Office.Interop.Excel

'印刷の設定
Public Class Q4_28
    Inherits Q4Base

    'Excelファイルを採点する
    Protected Overrides Function Mark() As Boolean
        Dim strFileName As String
        Dim objResult As New clsResult

        'Excelファイルを開く
        Dim studyFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        strFileName = IO.Path.Combine(studyFolder, "mogi4-kadai6.xlsx")
        ' The workbook is closed and reopened from disk so the checks read the saved file, and the
        ' name check below confirms that the right file became active.
        _App.CloseFile()
        _App.OpenFile(strFileName)

        Try
            With _Excel.App.ActiveWorkbook
                objResult.AddResult(.Name = "mogi4-kadai6.xlsx")
            End With

            'シート「2016年」を確認
            Dim sn2016 As Integer = findSheetNumber("2016年")
            If sn2016 > 0 Then
                With DirectCast(_Excel.App.ActiveWorkbook.Sheets(sn2016), Excel.Worksheet)
                    'フォント等々をチェック
                    objResult.AddResult(CInt(.Range("B1").Font.Size) = 14)
                    objResult.AddResult(CBool(.Range("B1").Font.Bold))

                    '行の高さをチェック
                    objResult.AddResult(CDbl(.Range("5:5").RowHeight) = 45)
                    objResult.AddResult(CDbl(.Range("4:4").RowHeight) <> 45)
                    objResult.AddResult(CDbl(.Range("6:6").RowHeight) <> 45)

                    '7月21日から31日までをチェック
                    For i As Integer = 6 To 16
                        ' In VB, + binds tighter than &, so row 6 gives day 21 and row 16 gives
                        ' day 31; CStr of the date value is accepted in either year/month/day or
                        ' month/day/year form.
                        objResult.AddResult(CStr(.Range("B" & i).Value) = "2016/07/" & i + 15 Or
                                       CStr(.Range("B" & i).Value) = "7/" & i + 15 & "/2016")
                        objResult.AddResult(CStr(.Range("B" & i).Text) = "7月" & i + 15 & "日")
                    Next
                    '8月のデータをチェック（Excel2013以降は「8月01日」になる）
                    For i As Integer = 17 To 47
                        ' Rows 17 to 47 map to August 1 to 31, and rows up to 25 hold the
                        ' single-digit days, which may appear zero-padded: row 17 passes as
                        ' "2016/08/01" or "2016/08/1".
                        If (i <= 25) Then
                            objResult.AddResult(CStr(.Range("B" & i).Value) = "2016/08/0" & i - 16 Or
                                           CStr(.Range("B" & i).Value) = "2016/08/" & i - 16 Or
                                           CStr(.Range("B" & i).Value) = "8/" & i - 16 & "/2016")
                        ElseIf i > 25 Then
                            objResult.AddResult(CStr(.Range("B" & i).Value) = "2016/08/" & i - 16 Or
                                           CStr(.Range("B" & i).Value) = "8/" & i - 16 & "/2016")
                        End If

                        ' The displayed text may be "8月1日" or the padded "8月01日".
                        objResult.AddResult(CStr(.Range("B" & i).Text) = "8月" & i - 16 & "日" Or
                                       CStr(.Range("B" & i).Text) = "8月0" & i - 16 & "日")
                    Next

                End With
            Else
                objResult.AddResult(False)
            End If
        Catch ex As Exception
            objResult.AddResult(False)
        End Try

        Return objResult.IsRight

    End Function

End Class
