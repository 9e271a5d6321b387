' Checks that column C is hidden while its neighbours B and D stay visible. The check runs first
' on the 2013年度7月 sheet and then on the 2012年度7月 sheet. Both sheets are late-bound Object
' references, and each Hidden read becomes one entry in a clsResult whose IsRight is returned. A
' missing sheet or an exception adds False.
Imports Microsoft.Office.Interop

Public Class Q5_49
    Inherits Q5Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim num = findSheetNumber("2013年度7月")
            If num > 0 Then
                Dim book = _Excel.App.ActiveWorkbook
                Dim sheet = book.Sheets(num)
                ' Hidden is passed directly, so only a True value counts as the hidden column.
                result.AddResult(sheet.Columns("C").Hidden)
                result.AddResult(sheet.Columns("B").Hidden = False)
                result.AddResult(sheet.Columns("D").Hidden = False)
            Else
                result.AddResult(False)
            End If
            ' The 2012 sheet is examined only if IsRight still holds after the 2013 checks. A
            ' failure on the first sheet therefore skips the second lookup entirely.
            If result.IsRight Then
                Dim num2 = findSheetNumber("2012年度7月")
                If num2 > 0 Then
                    Dim book = _Excel.App.ActiveWorkbook
                    Dim sheet = book.Sheets(num2)
                    result.AddResult(sheet.Columns("C").Hidden)
                    result.AddResult(sheet.Columns("B").Hidden = False)
                    result.AddResult(sheet.Columns("D").Hidden = False)
                Else
                    result.AddResult(False)
                End If
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function

End Class
