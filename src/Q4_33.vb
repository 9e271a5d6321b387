' Grades the formula in E2 of the "商品" sheet, which must be COUNTA over B5:B23 in one of four
' reference styles. A match returns True at once; otherwise False is added and IsRight is
' returned.
Imports Excel = Microsoft.Office.Interop.Excel

'商品の入力
Public Class Q4_33
    Inherits Q4Base

    'Excelファイルを採点する
    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        Try
            Dim bolResult As Boolean

            'シート「商品」が存在するか確認
            Dim shtNumber As Integer = findSheetNumber("商品")
            ' A missing sheet returns False directly, without going through objResult.
            If shtNumber <= 0 Then Return False

            Dim wbk As Excel.Workbook = _Excel.App.ActiveWorkbook
            With DirectCast(wbk.Sheets(shtNumber), Excel.Worksheet)
                '結果を取得
                Dim formulaText As String = CStr(.Range("E2").Formula)

                '関数を組むのであればCOUNTA
                '数式がCOUNTAであること
                bolResult = False
                Dim strDollar() As String = {"", "$"}
                For i As Integer = 0 To 1
                    For j As Integer = 0 To 1
                        ' j sets the column dollar and i sets the row dollar, each applied to both
                        ' ends of the range, so i=1 and j=0 give "=COUNTA(B$5:B$23)". Mixed ends
                        ' such as $B$5:B23 are not among the four.
                        Dim rangeAddress As String = (strDollar(j) & "B" & strDollar(i) & "5:" _
                                & strDollar(j) & "B" & strDollar(i) & "23")
                        Dim formulaCounta As String = "=COUNTA(" & rangeAddress & ")"
                        bolResult = bolResult Or (formulaText = formulaCounta)
                        If bolResult = True Then
                            Return True
                        End If
                    Next j
                Next i
                objResult.AddResult(False)

            End With

        Catch ex As Exception
            objResult.AddResult(False)

        End Try

        Return objResult.IsRight

    End Function

End Class
