' Checks that 第1四半期 has no ListObject but still carries table-style formatting: 11-point font, a
' bold white header row 3 on a dark fill, and alternating fills from row 4 to row 202.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Q5_18
    Inherits Q5Base

    Protected Overrides Function Mark() As Boolean
        Dim objRes As New clsResult()
        Try
            Dim shtNo As Integer = findSheetNumber("第1四半期")
            If shtNo > 0 Then
                Dim bk As Microsoft.Office.Interop.Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sht As Excel.Worksheet = bk.Sheets(shtNo)
                If sht.ListObjects.Count = 0 Then
                    ' Font and Interior properties of a multi-cell range return Null when the
                    ' cells differ, so CInt or CDbl then throws and Catch records a failure. Each
                    ' range must therefore be uniform.
                    objRes.AddResult(CInt(sht.Range("A3:H202").Font.Size) = 11)
                    ' RGB packs the colour as R + G*256 + B*65536, the same encoding as Excel's
                    ' Color, so white is 16777215.
                    objRes.AddResult(CDbl(sht.Range("A3:H3").Font.Color) = RGB(255, 255, 255))
                    objRes.AddResult(CBool(sht.Range("A3:H3").Font.Bold))
                    objRes.AddResult(CDbl(sht.Range("A4:H202").Font.Color) = RGB(0, 0, 0))
                    objRes.AddResult(Not CBool(sht.Range("A4:H202").Font.Bold))
                    objRes.AddResult(CDbl(sht.Range("A3:H3").Interior.Color) = RGB(209, 162, 16))
                    ' Even rows must have the light fill and odd rows must be white. For example,
                    ' row 4 is shaded and row 5 is white, down to row 202, which is shaded.
                    For r As Long = 4 To 202
                        If r Mod 2 = 0 Then
                            objRes.AddResult(CDbl(sht.Range("A" & r & ":H" & r).Interior.Color) = RGB(236, 234, 227))
                        Else
                            objRes.AddResult(CDbl(sht.Range("A" & r & ":H" & r).Interior.Color) = RGB(255, 255, 255))
                        End If
                    Next
                Else
                    objRes.AddResult(False)
                End If
            Else
                objRes.AddResult(False)
            End If
        Catch ex As Exception
            objRes.AddResult(False)
        End Try

        Return objRes.IsRight
    End Function
End Class
