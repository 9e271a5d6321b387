' Checks the headers and footers of the 2014年度7月 sheet. The left header must be &F, Excel's
' file-name code, and every other section must be empty. The exception is the centre footer, which
' may be either empty or &P, the page-number code. A missing sheet or an exception records False.
Imports Microsoft.Office.Interop

Public Class Q5_47
    Inherits Q5Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim num = findSheetNumber("2014年度7月")
            If num > 0 Then
                Dim book = _Excel.App.ActiveWorkbook
                Dim sheet As Excel._Worksheet = book.Sheets(num)
                With sheet.PageSetup
                    result.AddResult(.LeftHeader = "&F")
                    result.AddResult(.CenterHeader = "")
                    result.AddResult(.RightHeader = "")
                    result.AddResult(.LeftFooter = "")
                    ' Or evaluates both comparisons, and either an empty centre footer or &P
                    ' passes.
                    result.AddResult(.CenterFooter = "" Or .CenterFooter = "&P")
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
