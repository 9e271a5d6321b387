''' <summary>
''' Grades one exercise by inspecting the sheet named 営業所 in the active Excel workbook. Each check
''' on its table adds one pass or fail to a clsResult, and Mark returns that object's IsRight.
''' </summary>
Public Class Q3_12
    Inherits Q3Base

    Protected Overrides Function Mark() As Boolean
        Dim result As clsResult = New clsResult

        Try
            Dim sheetNum As Integer = findSheetNumber("営業所")
            ' A non-positive sheet number means the sheet was not found, so a single failure is
            ' recorded.
            If sheetNum <= 0 Then
                result.AddResult(False)
            Else
                Dim ws As Microsoft.Office.Interop.Excel._Worksheet
                ws = _Excel.App.ActiveWorkbook.Sheets(sheetNum)

                ' The sheet must hold exactly one table. B3:F9 must lie inside it and B10:F10
                ' outside it, so the table ends at row 9.
                If ws.ListObjects.Count = 1 Then
                    result.AddResult(Not IsNothing(ws.Range("B3:F9").ListObject))
                    ' The header cell must not be bold.
                    result.AddResult(ws.Range("B3").Font.Bold = False)

                    If ws.ListObjects.Count = 1 Then
                        Dim listObject As Microsoft.Office.Interop.Excel.ListObject = ws.ListObjects(1)
                        ' Address returns the absolute form by default, so the header must span
                        ' exactly B3 to F3.
                        result.AddResult(listObject.HeaderRowRange.Address = "$B$3:$F$3")
                        result.AddResult(ws.Range("B3").Value = "営業所")
                        result.AddResult(IsNothing(ws.Range("B10:F10").ListObject))
                        result.AddResult(listObject.ShowTableStyleRowStripes)
                        result.AddResult(listObject.ShowHeaders)
                    Else
                        result.AddResult(False)
                    End If

                Else
                    result.AddResult(False)
                End If

            End If
        Catch ex As Exception
            ' Any error adds one more failure, and the results already added are kept.
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function
End Class
