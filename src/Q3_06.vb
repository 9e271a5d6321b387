' Grades a duplicate-removal task: the column B texts in rows 5 to 408 must all differ, and B409
' must be empty, so the data ends at row 408.
Imports Microsoft.Office.Interop

Public Class Q3_06
    Inherits Q3Base

    Protected Overrides Function Mark() As Boolean
        ' 重複行の確認
        'データは重複行は削除すべき
        Dim result As New clsResult
        Try
            Dim i = findSheetNumber("売上")
            If i <= 0 Then
                Return False
            End If

            'シート取得
            Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
            Dim sheet = CType(book.Sheets(i), Excel._Worksheet)
            ' Displayed texts are collected here, so blank cells count as the empty string and two
            ' blanks in the range also fail.
            Dim seenIds As New List(Of String)

            For p As Long = 5 To 408
                Dim cCol = "B" & p
                Dim strID = CStr(sheet.Range(cCol).Text)
                If seenIds.Contains(strID) Then
                    ' The first repeat returns False directly from inside Try, bypassing result.
                    Return False
                End If
                seenIds.Add(strID)
            Next

            result.AddResult(CStr(sheet.Range("B409").Text) = "")

        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function

End Class
