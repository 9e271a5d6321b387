' Passes when the print area of the 日次集計 sheet in the active workbook is B4:I27, written in either
' relative or absolute form. It opens no file and reads whichever workbook is active.
Option Strict Off
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal

Public Class Q1_24
    Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult
        Try
            Dim index As Integer = findSheetNumber("日次集計")
            If index > 0 Then
                Dim ws As Excel._Worksheet = _Excel.App.ActiveWorkbook.Sheets(index)
                Dim printArea As String = ws.PageSetup.PrintArea.ToString()
                ' Only these two spellings are accepted, so any other range fails, including a
                ' wider one.
                ret.AddResult(printArea = "B4:I27" Or printArea = "$B$4:$I$27")
            Else
                ret.AddResult(False)
            End If
        Catch ex As Exception
            '万一途中で例外が発生してもそこまでの結果で採点
            ret.AddResult(False)
        End Try
        Return ret.IsRight
    End Function
End Class
