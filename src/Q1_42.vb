Imports Microsoft.Office.Interop

Public Class Q1_42 : Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        Dim clsR As New clsResult
        Try

            Dim shIndex As Integer
            shIndex = findSheetNumber("進捗管理")
            ' A non-positive index from findSheetNumber means no sheet has that name, so the Else
            ' branch records a single failed check.
            If 0 < shIndex Then
                Dim sheet As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(shIndex)
                Dim setup = sheet.PageSetup

                ' Only horizontal centring is wanted. Turning on vertical centring as well fails
                ' the task.
                clsR.AddResult(setup.CenterHorizontally = True)
                clsR.AddResult(setup.CenterVertically = False)

            Else
                clsR.AddResult(False)
            End If

        Catch ex As Exception
            ' Any error while reading the sheet or its page setup is recorded as a failed check
            ' instead of propagating out of Mark.
            clsR.AddResult(False)
        End Try

        Return clsR.IsRight
    End Function

End Class
