' Looks for the first chart among the shapes on the 優勝回数 sheet and requires it to be visible and
' to use chart style 340. It also records whether any chart was found at all. Only that first
' chart is judged, because Exit For leaves the loop as soon as it is found.
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Core

Public Class Q2_36
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()
        Dim chartFound As Boolean = False

        Try
            Dim sheetNum As Integer = Me.findSheetNumber("優勝回数")
            If 0 < sheetNum Then
                Dim sheet As Microsoft.Office.Interop.Excel._Worksheet = _Excel.App.ActiveWorkbook.Sheets(sheetNum)
                If 0 < sheet.Shapes.Count Then
                    For i = 1 To sheet.Shapes.Count
                        'グラフが含まれている場合
                        If sheet.Shapes.Item(i).Type = MsoShapeType.msoChart Then
                            result.AddResult(sheet.Shapes.Item(i).Visible = MsoTriState.msoTrue)

                            'グラフオブジェクトの取得
                            Dim cObject As Microsoft.Office.Interop.Excel.ChartObject
                            Dim chart As Microsoft.Office.Interop.Excel.Chart
                            ' A chart shape's OLEFormat.Object is its ChartObject, and the Chart
                            ' and its ChartStyle are reached through that object.
                            cObject = sheet.Shapes.Item(i).OLEFormat.Object
                            chart = cObject.Chart

                            ' ChartStyle comes back as an Object, so CInt converts it before the
                            ' numeric comparison.
                            result.AddResult(CInt(chart.ChartStyle) = 340)
                            chartFound = True
                            Exit For
                        End If
                    Next
                End If
            End If

            ' chartFound stays False when the sheet is missing or has no chart, so the task fails even
            ' without an exception.
            result.AddResult(chartFound)
        Catch ex As Exception
            result.AddResult(False)

        End Try

        Return result.IsRight
    End Function
End Class
