' Checks PageBreak values on the 2014年度7月 sheet. Column F must report -4135, while its neighbours
' E and G must both report -4142. Each comparison is one clsResult entry.
Imports Microsoft.Office.Interop

Public Class Q5_45
    Inherits Q5Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim num = findSheetNumber("2014年度7月")
            If num > 0 Then
                Dim book = _Excel.App.ActiveWorkbook
                ' Without an As clause, sheet is a late-bound Object. The .Columns and .PageBreak
                ' members below therefore resolve at run time, and a failed call lands in the
                ' Catch.
                Dim sheet = book.Sheets(num)
                With sheet
                    result.AddResult(.Columns("F").PageBreak = -4135)
                    result.AddResult(.Columns("E").PageBreak = -4142)
                    result.AddResult(.Columns("G").PageBreak = -4142)
                End With

            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function

End Class
