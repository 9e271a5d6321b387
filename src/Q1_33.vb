' Grades the "売上表" sheet for its subtotal values and manual page breaks. Mark records each
' comparison in a clsResult and returns its IsRight verdict, and any exception is recorded as a
' False check.
Imports Microsoft.Office.Interop

Public Class Q1_33 : Inherits Q1Base

    ''' <summary>
    ''' Closes the running Office instance before the base open step runs; isRestore is not passed
    ''' on, so the base always receives False.
    ''' </summary>
    Public Overrides Sub BeforeOpen(Optional isRestore As Boolean = False)
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub
    Protected Overrides Function Mark() As Boolean

        Dim clsR As New clsResult
        Try

            Dim shIndex, line As Integer
            shIndex = findSheetNumber("売上表")
            If 0 < shIndex Then
                Dim sheet As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(shIndex)

                '改ページプレビューで見える状態であること
                '今回はそうだから無視

                clsR.AddResult(sheet.Range("J11").Value = 7)
                clsR.AddResult(sheet.Range("J19").Value = 7)
                clsR.AddResult(sheet.Range("J25").Value = 5)
                clsR.AddResult(sheet.Range("J34").Value = 8)
                clsR.AddResult(sheet.Range("J44").Value = 35)


                Dim baseLine() As Integer = {12, 20, 26, 35, 45}

                clsR.AddResult(sheet.HPageBreaks.Count >= baseLine.Length)
                For line = 1 To sheet.HPageBreaks.Count
                    ' Breaks are matched in order against baseLine, so the first must be at $A$12
                    ' and the fifth at $A$45. A sixth break would index past baseLine and throw,
                    ' and the Catch records False.
                    clsR.AddResult(sheet.HPageBreaks(line).Location.Address = "$A$" & baseLine(line - 1).ToString)
                Next
            Else
                clsR.AddResult(False)
            End If

        Catch ex As Exception
            clsR.AddResult(False)
        End Try

        Return clsR.IsRight
    End Function

End Class
