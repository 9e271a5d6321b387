' Checks sheet order by asking findSheetNumber for the positions of 社員リスト and 評価ポイント, adding True
' only when they are first and second.
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Public Class Q4_23
    Inherits Q4Base

    '/* 採点基準 */
    '/* 「社員リスト」シートが「評価ポイント」シートの前にあることを確認 */

    Protected Overrides Function Mark() As Boolean
        Dim clsr As New clsResult

        Try
            Dim MemberListSheetNo As Integer = findSheetNumber("社員リスト")
            Dim ConditionalformattingSheetNo As Integer = findSheetNumber("評価ポイント")
            ' Positions are compared exactly, so e.g. positions 2 and 3 do not add True even
            ' though the relative order is right.
            If MemberListSheetNo = 1 And ConditionalformattingSheetNo = 2 Then
                clsr.AddResult(True)
            End If

        Catch ex As Exception
            clsr.AddResult(False)
        End Try

        Return clsr.IsRight
    End Function

End Class
