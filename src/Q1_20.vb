' Checks that the date cells A2:A99 on the 売上 sheet use the Japanese era date format. Three
' equivalent format strings are accepted, and any other value or an exception records False.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports VBIDE = Microsoft.Vbe.Interop


''' <summary>
''' 必須 49 売上テーブルに日付表示形式を設定する
''' </summary>
Public Class Q1_20
    Inherits Q1Base

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult

        Try
            Dim shtNo As Integer = findSheetNumber("売上")
            If 1 <= shtNo Then
                Dim objWorkSheet As Worksheet
                objWorkSheet = _Excel.App.ActiveWorkbook.Sheets(shtNo)
                ' The format is read for the whole range at once, so if the cells carry different
                ' formats, none of the accepted strings matches.
                Dim formatStr As String = objWorkSheet.Range("A2:A99").NumberFormatLocal.ToString()
                ' The accepted forms are the format with the 411 locale tag and a text section,
                ' the bare format, and the format with the locale tag only.
                ret.AddResult((formatStr = "[$-411]ge.m.d;@") Or (formatStr = "ge.m.d") Or (formatStr = "[$-411]ge.m.d"))


            Else
                ret.AddResult(False)
            End If
        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function


End Class
