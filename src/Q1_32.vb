' Passes when the 案内フォーマット sheet is shown in page layout view. After activating that sheet, it
' checks each window of the active workbook and returns True on the first window in page layout
' view whose selected sheets include it. Otherwise it records a single failure.
Option Strict Off
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal

Public Class Q1_32
    Inherits Q1Base

    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        ' Office is closed before the base open logic runs, and the base always receives False,
        ' whatever isRestore was passed.
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub
    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult
        Try
            Dim idx As Integer = findSheetNumber("案内フォーマット")
            Dim bsh As Excel._Worksheet = _Excel.App.ActiveWorkbook.Sheets(idx)

            '対象シートのアクティベート
            bsh.Activate()

            For Each win As Excel.Window In _Excel.App.ActiveWorkbook.Windows
                If win.View = Excel.XlWindowView.xlPageLayoutView Then
                    For Each sh As Excel.Worksheet In win.SelectedSheets
                        If sh.Name = "案内フォーマット" Then
                            Return True
                        End If
                    Next sh
                End If
            Next win
            ret.AddResult(False)
        Catch ex As Exception
            '万一途中で例外が発生してもそこまでの結果で採点
            ret.AddResult(False)
        End Try
        Return ret.IsRight
    End Function
End Class
