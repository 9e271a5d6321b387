' Checks the first shape on the sheet カード申込者数. It must be a chart, must be visible, and its shape
' Title must equal "申込者数構成比". A missing sheet, no shapes or an exception records False.
' result.IsRight gives the mark.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Public Class Q5_25
    Inherits Q5Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim sheetNum, chartCount As Integer
            Dim sheet As Excel._Worksheet
            Dim chartObj As Excel.ChartObject
            Dim chart As Excel.Chart
            sheetNum = findSheetNumber("カード申込者数")
            If sheetNum > 0 Then
                sheet = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNum), Excel._Worksheet)
                chartCount = 0
                If sheet.Shapes.Count > 0 Then
                    For cnt = 1 To sheet.Shapes.Count
                        If sheet.Shapes.Item(cnt).Type = MsoShapeType.msoChart Then
                            chartCount = chartCount + 1
                        End If
                    Next
                End If
                If sheet.Shapes.Count > 0 Then
                    ' Unlike the neighbouring tasks, this one reads the first shape. If that shape
                    ' is not a chart, no check is recorded in this branch.
                    If sheet.Shapes.Item(1).Type = MsoShapeType.msoChart Then
                        result.AddResult(sheet.Shapes.Item(1).Visible = MsoTriState.msoTrue)
                        chartObj = CType(sheet.Shapes.Item(1).OLEFormat.Object, Excel.ChartObject)
                        chart = chartObj.Chart
                        ' The value compared is the Title of the Shape object, which holds the
                        ' shape's alternative-text title, not the chart's own title.
                        result.AddResult(sheet.Shapes.Item(1).Title = "申込者数構成比")
                    End If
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
