' Checks the page-number footer of the 2014年度7月 sheet. The centre footer must be exactly &P, and
' the other sections must be empty. The exception is the left header, which may be empty or &F. A
' sheet that also has the file-name header required by Q5_47 therefore still passes here.
Imports Microsoft.Office.Interop

Public Class Q5_48
    Inherits Q5Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim num = findSheetNumber("2014年度7月")
            If num > 0 Then
                Dim book = _Excel.App.ActiveWorkbook
                Dim sheet As Excel._Worksheet = book.Sheets(num)
                With sheet.PageSetup
                    result.AddResult(.LeftHeader = "" Or .LeftHeader = "&F")
                    result.AddResult(.CenterHeader = "")
                    result.AddResult(.RightHeader = "")
                    result.AddResult(.LeftFooter = "")
                    result.AddResult(.CenterFooter = "&P")
                    result.AddResult(.RightFooter = "")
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
