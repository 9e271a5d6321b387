' Checks the print setup of 売上一覧. Rows 1 to 3 must repeat as print titles and the zoom must be 65.
' Horizontal page breaks must fall at rows 112, 243 and 380. The break positions are checked only
' when the zoom matches.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports VBIDE = Microsoft.Vbe.Interop
Imports System.Runtime.InteropServices


''' <summary>
''' 必須 46 売上一覧の余分な行を削除する（2）
''' </summary>
''' <remarks>該当データの判断は削除内容を自動記憶している可能性もあり</remarks>
Public Class Q1_17
    Inherits Q1Base

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult

        Try
            Dim shtNo As Integer = findSheetNumber("売上一覧")
            If 1 <= shtNo Then
                Dim objWorkSheet As Worksheet
                objWorkSheet = _Excel.App.ActiveWorkbook.Sheets(shtNo)
                Dim objPageSetup As PageSetup
                objPageSetup = objWorkSheet.PageSetup
                ret.AddResult(objPageSetup.PrintTitleRows = "$1:$3")
                ' Page break positions depend on the scaling, so with any other zoom the break
                ' check is skipped and one False is recorded.
                If objPageSetup.Zoom = 65 Then
                    Dim pageBrPos() As Integer = {112, 243, 380}
                    Dim cnt As Integer
                    cnt = 0
                    ' Each break is compared with all three target rows. The loop stops once all
                    ' three are found, so any extra breaks do not cause a failure.
                    For hp As Integer = 1 To objWorkSheet.HPageBreaks.Count

                        For Each pos As Integer In pageBrPos
                            ' Location.Address is absolute by default, so a break before row 112
                            ' reads "$A$112".
                            If objWorkSheet.HPageBreaks(hp).Location.Address = "$A$" & pos.ToString Then
                                cnt += 1
                            End If

                        Next
                        If cnt = 3 Then Exit For
                    Next
                    ret.AddResult(cnt = 3)

                Else
                    ret.AddResult(False)
                End If

            Else
                ret.AddResult(False)
            End If
        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function


End Class
