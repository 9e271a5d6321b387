' Checks page centring on the 2014年度7月 sheet. PageSetup must centre horizontally but not
' vertically, and each setting is its own clsResult entry. A missing sheet or an exception adds
' False.
Imports Microsoft.Office.Interop

Public Class Q5_46
    Inherits Q5Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim num = findSheetNumber("2014年度7月")
            If num > 0 Then
                Dim book = _Excel.App.ActiveWorkbook
                Dim sheet As Excel._Worksheet = book.Sheets(num)
                With sheet.PageSetup
                    result.AddResult(.CenterHorizontally = True)
                    result.AddResult(.CenterVertically = False)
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
