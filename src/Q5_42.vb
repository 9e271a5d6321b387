' Scores the data-label task on the 2014年度7月 sheet. For every chart among the sheet's shapes, the
' chart must be visible. Its first series must also have data labels whose Type shows values and
' whose Position is above. Checks accumulate in a clsResult whose IsRight is returned. A missing
' sheet, no shapes or any thrown error adds one False.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Public Class Q5_42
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
                                ' SeriesCollection is 1-based, so index 1 is the chart's first
                                ' series. Any further series are not examined.
                                Dim ser = CType(c.SeriesCollection(1), Excel.Series)
                                Dim label = CType(ser.DataLabels(), Excel.DataLabels)
                                ' A series without labels adds one False in place of the two label
                                ' checks. A chart therefore still fails even if its visibility
                                ' check passed.
                                If ser.HasDataLabels Then
                                    ' Type is converted with CInt before it is compared with the
                                    ' enum member.
                                    result.AddResult(CInt(label.Type) = Excel.XlDataLabelsType.xlDataLabelsShowValue)
                                    result.AddResult(label.Position = Excel.XlDataLabelPosition.xlLabelPositionAbove)
                                Else
                                    result.AddResult(False)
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
