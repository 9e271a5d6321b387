' Passes when the 商品 sheet holds exactly one table, and that table has banded rows, a header row
' and the range A3:C13.
Imports Microsoft.Office.Interop

Public Class Q2_35
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()

        Try
            Dim num = findSheetNumber("商品")
            If 0 < num Then

                Dim sheet As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(num)
                ' A sheet with zero tables, or with several, fails outright rather than having its
                ' first table checked.
                If 1 = sheet.ListObjects.Count Then
                    Dim lo As Excel.ListObject = sheet.ListObjects(1)
                    result.AddResult(lo.ShowTableStyleRowStripes = True)
                    result.AddResult(lo.ShowHeaders = True)
                    ' The table's Range includes its header row, so A3:C13 means a header in row 3
                    ' plus ten data rows.
                    result.AddResult(lo.Range.Address(ReferenceStyle:=Excel.XlReferenceStyle.xlA1) = "$A$3:$C$13")
                Else
                    result.AddResult(False)
                End If
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function
End Class
