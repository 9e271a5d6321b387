' Checks the formatting and text of cell A1 on the 大会記録 sheet: bold, size 16, font colour
' 13009702, not italic, fill colour 16777215, and an exact title string. A2 and B1 must keep font
' colour 0 and fill colour 16777215. This means formatting that reaches beyond A1 fails the task.
Imports Microsoft.Office.Interop

Public Class Q2_41
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()
        Dim tempFolder As String = ""
        Dim num As Integer
        Try
            num = Me.findSheetNumber("大会記録")
            If 0 < num Then
                Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel._Worksheet = book.Sheets(num)

                ' Font.Bold is passed straight to AddResult, so the cell must report True for
                ' bold.
                result.AddResult(sheet.Range("A1").Font.Bold)
                result.AddResult(sheet.Range("A1").Font.Size = 16)
                result.AddResult(sheet.Range("A1").Font.Color = 13009702)
                result.AddResult(sheet.Range("A1").Interior.Color = 16777215)
                result.AddResult(sheet.Range("A1").Font.Italic = False)
                result.AddResult(sheet.Range("A2").Font.Color = 0)
                result.AddResult(sheet.Range("A2").Interior.Color = 16777215)
                result.AddResult(sheet.Range("B1").Font.Color = 0)
                result.AddResult(sheet.Range("B1").Interior.Color = 16777215)
                ' Text is the displayed string, so the title must match character for character,
                ' including the half-width 50m.
                result.AddResult(sheet.Range("A1").Text = "50m男子自由形の大会記録")
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        Finally
            clsExcelQuest.DeleteExcelXML(tempFolder)
        End Try

        Return result.IsRight
    End Function
End Class
