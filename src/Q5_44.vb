' Scores the axis-scale task on the 2014年度7月 sheet. Every chart must be visible, and its primary
' value axis must have a major unit of 500. Checks collect in a clsResult whose IsRight is the
' mark. A missing sheet, no shapes or an exception records False.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Public Class Q5_44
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
                                Dim axes = CType(c.Axes, Excel.Axes)
                                ' The major unit is read only when the Axes collection has at
                                ' least one axis. A chart with an empty Axes collection
                                ' contributes only its visibility check.
                                If axes.Count > 0 Then
                                    ' MajorUnit is compared exactly with 500, so a value of 500.0
                                    ' passes and 499.9 fails.
                                    result.AddResult(axes.Item(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).MajorUnit = 500)
                                End If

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
