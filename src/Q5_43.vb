' Scores the chart-naming task on the 2014年度7月 sheet. Every chart on the sheet must be visible,
' and its Chart.Name must equal one of three fixed names for 2012, 2013 and 2014. Results gather
' in a clsResult whose IsRight is returned. No sheet, no shapes or an exception adds False.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Public Class Q5_43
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
                        For i = 1 To .Shapes.Count
                            If .Shapes.Item(i).Type = MsoShapeType.msoChart Then
                                result.AddResult(.Shapes.Item(i).Visible = MsoTriState.msoTrue)
                                Dim c = CType(.Shapes.Item(i).OLEFormat.Object, Excel.ChartObject).Chart
                                ' Or evaluates all three comparisons, and any one match passes.
                                ' For example, a chart named 2013年度7月 販売数比較 passes even though the
                                ' sheet is 2014年度7月.
                                result.AddResult(c.Name = "2014年度7月 販売数比較" Or c.Name = "2013年度7月 販売数比較" Or c.Name = "2012年度7月 販売数比較")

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
