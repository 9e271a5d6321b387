' Grades the customer list by finding the "顧客" sheet, then comparing the six header labels in
' B3:G3 and the displayed customer numbers in B4:B9 with fixed values, with every comparison added
' to one clsResult whose IsRight is returned.
Imports Excel = Microsoft.Office.Interop.Excel

'顧客一覧表
Public Class Q4_26
    Inherits Q4Base

    'Excelファイルを採点する
    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        Try
            'シート「顧客」が存在するか確認
            Dim shtNumber As Integer = findSheetNumber("顧客")
            ' The code treats a number above zero as the sheet being found; otherwise a single
            ' False is recorded.
            If shtNumber > 0 Then
                With DirectCast(_Excel.App.ActiveWorkbook.Sheets(shtNumber), Excel.Worksheet)
                    '見出し行
                    objResult.AddResult(CStr(.Range("B3").Value) = "顧客番号")
                    objResult.AddResult(CStr(.Range("C3").Value) = "顧客名")
                    objResult.AddResult(CStr(.Range("D3").Value) = "郵便番号")
                    objResult.AddResult(CStr(.Range("E3").Value) = "住所")
                    objResult.AddResult(CStr(.Range("F3").Value) = "電話番号")
                    objResult.AddResult(CStr(.Range("G3").Value) = "担当者名")
                    'データをざっくりチェック
                    For i As Long = 4 To 9
                        ' Text is the displayed string, so number formatting counts; 997 + i gives
                        ' 1001 for row 4 and 1006 for row 9.
                        objResult.AddResult(CStr(.Range("B" & i).Text) = CStr(997 + i))
                    Next i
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
