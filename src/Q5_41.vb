' Scores the chart-style task on the 2014年度7月 sheet of the active workbook. Every embedded chart
' must be visible and have ChartStyle 232. Each check is added to a clsResult, and Mark returns
' its IsRight. A missing sheet, an empty Shapes collection or any exception adds a single False.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Public Class Q5_41
    Inherits Q5Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim num = findSheetNumber("2014年度7月")
            If num > 0 Then
                Dim book = _Excel.App.ActiveWorkbook
                Dim sheet As Excel._Worksheet = book.Sheets(num)
                With sheet
                    If .Shapes.Count > 0 Then
                        ' Shapes is 1-based in Excel interop, so the loop runs from 1 to Count.
                        ' Shapes that are not charts add no entry.
                        For i = 1 To .Shapes.Count
                            If .Shapes.Item(i).Type = MsoShapeType.msoChart Then
                                result.AddResult(.Shapes.Item(i).Visible = MsoTriState.msoTrue)
                                Dim c = CType(.Shapes.Item(i).OLEFormat.Object, Excel.ChartObject).Chart
                                result.AddResult(CInt(c.ChartStyle) = 232)
                            End If
                        Next
                    Else
                        result.AddResult(False)
                    End If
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
