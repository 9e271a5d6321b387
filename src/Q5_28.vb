' Checks the sheet 1～3月号 for a sparkline group. The group must occupy J4:J15, draw from E4:G15,
' and be of the line type. A missing sheet records False, and so does any exception raised while
' reading the group.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Public Class Q5_28
    Inherits Q5Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult

        Try

            Dim sheetNum As Integer
            sheetNum = findSheetNumber("1～3月号")
            If sheetNum > 0 Then

                Dim book As Excel.Workbook
                Dim sheet As Excel._Worksheet
                Dim rng As Excel.Range
                Dim spark As Excel.SparklineGroup

                book = _Excel.App.ActiveWorkbook
                sheet = CType(book.Worksheets(sheetNum), Excel._Worksheet)

                rng = sheet.Range("A1:J15")
                ' This takes the first sparkline group found within A1:J15. If the range holds
                ' none, the indexing fails and the Catch records False.
                spark = rng.SparklineGroups(1)
                If Not IsNothing(spark) Then
                    ' Address returns the absolute form by default, so the expected text carries
                    ' dollar signs.
                    result.AddResult(spark.Location.Address = "$J$4:$J$15")
                    ' SourceData is compared as exact text without dollar signs, so only this
                    ' literal form of the source range passes.
                    result.AddResult(spark.SourceData = "E4:G15")
                    result.AddResult(spark.Type = Excel.XlSparkType.xlSparkLine)
                Else
                    result.AddResult(False)
                End If

            Else
                result.AddResult(False)
            End If

        Catch ex As System.Exception
            result.AddResult(False)
        End Try

        Return result.IsRight

    End Function

End Class
