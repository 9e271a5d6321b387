' Checks that the first table on the "商品" sheet has the alternative text "商品一覧", recording False
' when the sheet or any table is missing or an interop call throws.
Imports Excel = Microsoft.Office.Interop.Excel

'テーブルの設定と抽出
Public Class Q4_27
    Inherits Q4Base

    'Excelファイルを採点する
    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        Try
            'シート「商品」が存在するか確認
            Dim shtNumber As Integer = findSheetNumber("商品")
            If shtNumber > 0 Then
                With DirectCast(_Excel.App.ActiveWorkbook.Sheets(shtNumber), Excel.Worksheet)
                    If .ListObjects.Count > 0 Then
                        ' Only ListObjects(1) is examined, so with several tables the first one
                        ' must carry the text.
                        objResult.AddResult(.ListObjects(1).AlternativeText = "商品一覧")
                    Else
                        objResult.AddResult(False)
                    End If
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
