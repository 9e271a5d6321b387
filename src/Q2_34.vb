Imports Microsoft.Office.Interop

''' <summary>
''' Grades the title row of one worksheet by recording each pass/fail check in a clsResult and
''' returning its IsRight.
''' </summary>
Public Class Q2_34
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()

        Try
            Dim sheetNum As Integer = findSheetNumber("上期集計")
            ' A sheet number of zero or below counts as not found and is recorded as a single
            ' failure.
            If 0 < sheetNum Then
                Dim rangeName As Excel.Range
                Dim sheet As Excel.Worksheet = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNum), Excel.Worksheet)
                rangeName = sheet.Range("A1:H1")
                ' Alignment and font are checked only when A1:H1 reports merged. Otherwise a
                ' single failure is recorded.
                If rangeName.MergeCells Then
                    result.AddResult(rangeName.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter)
                    result.AddResult(rangeName.Font.Name = "游ゴシック")

                    'セルの結合はされていない
                    result.AddResult(sheet.Range("A2").MergeCells = False)
                    result.AddResult(sheet.Range("I1").MergeCells = False)
                Else
                    result.AddResult(False)
                End If
            Else
                result.AddResult(False)
            End If

        Catch ex As Exception
            ' Any exception during the checks becomes one recorded failure, so Mark still returns
            ' a result instead of throwing.
            result.AddResult(False)

        End Try

        Return result.IsRight
    End Function
End Class
