' Checks the centre and right footer sections of the 会員名簿 sheet in the active workbook by exact
' string comparison.
Option Strict Off
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal

Public Class Q1_29
    Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult
        Try
            Dim index As Integer = findSheetNumber("会員名簿")
            If index > 0 Then
                With _Excel.App.ActiveWorkbook
                    Dim ws As Excel._Worksheet = .Sheets(index)
                    Dim Str As String

                    Str = ws.PageSetup.CenterFooter
                    ' &A is Excel's footer code for the sheet name, so the centre footer must
                    ' contain that code and nothing else.
                    ret.AddResult(Str = "&A")
                    Str = ws.PageSetup.RightFooter
                    ' &P inserts the page number. The right footer must be exactly that code, one
                    ' space and ページ.
                    ret.AddResult(Str = "&P ページ")
                End With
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
