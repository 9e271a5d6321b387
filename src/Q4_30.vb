Imports Excel = Microsoft.Office.Interop.Excel

'数式と関数（絶対参照）
Public Class Q4_30
    Inherits Q4Base

    'Excelファイルを採点する
    Protected Overrides Function Mark() As Boolean
        ' Grades the "2016年" sheet: each of rows 6 to 47 in column G must multiply that row's D
        ' cell by I2 with I2's row locked, and every row adds one result to objResult, whose
        ' verdict is returned.
        Dim objResult As New clsResult

        Try
            Dim sn2016 As Integer = findSheetNumber("2016年")

            ' Only a sheet number above zero counts as found; otherwise one failure is recorded.
            If sn2016 > 0 Then
                Dim wbk As Excel.Workbook = _Excel.App.ActiveWorkbook
                With DirectCast(wbk.Sheets(sn2016), Excel.Worksheet)
                    For i As Integer = 6 To 47
                        ' Formulas are matched as exact strings: for row 6, "=$I$2*D6" or
                        ' "=D6*I$2" pass, but "=I2*D6" fails because row 2 is not fixed.
                        objResult.AddResult(CStr(.Range("G" & i).Formula) = "=$I$2*D" & i _
                                       Or CStr(.Range("G" & i).Formula) = "=I$2*D" & i _
                                       Or CStr(.Range("G" & i).Formula) = "=$I$2*$D" & i _
                                       Or CStr(.Range("G" & i).Formula) = "=I$2*$D" & i _
                                       Or CStr(.Range("G" & i).Formula) = "=D" & i & "*I$2" _
                                       Or CStr(.Range("G" & i).Formula) = "=D" & i & "*$I$2" _
                                       Or CStr(.Range("G" & i).Formula) = "=D" & i & "*I$2" _
                                       Or CStr(.Range("G" & i).Formula) = "=D" & i & "*$I$2" _
                                       Or CStr(.Range("G" & i).Formula) = "=$D" & i & "*$I$2" _
                                       Or CStr(.Range("G" & i).Formula) = "=$D" & i & "*I$2")
                    Next
                End With
            Else
                objResult.AddResult(False)
            End If
        Catch ex As Exception
            ' Any Excel or COM error is recorded as a failure instead of being rethrown.
            objResult.AddResult(False)
        End Try

        Return objResult.IsRight

    End Function

End Class
