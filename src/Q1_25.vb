' Checks the page setup of the 月次集計 sheet: the four page margins at 3 cm, the header and footer
' margins at 1.5 cm, and landscape orientation. Expected values go into margins and actual values
' into pageMargins, in the same index order, so that one loop can compare them pair by pair.
Option Strict Off
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal

Public Class Q1_25
    Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult
        Dim index As Integer
        Dim ws As Excel._Worksheet
        Dim margins(5) As Double
        Dim pageMargins(5) As Double
        Try
            index = findSheetNumber("月次集計")
            If index > 0 Then
                ws = _Excel.App.ActiveWorkbook.Sheets(index)
                With ws.PageSetup
                    'ページ設定数値はポイント単位で保持
                    'cm単位をポイントに変換
                    Dim marginPt As Double = ws.Application.CentimetersToPoints(3)
                    Dim headerFooterPt As Double = ws.Application.CentimetersToPoints(1.5)
                    ' The tolerance is in points and both bounds are exclusive, so each value must
                    ' lie strictly within 0.00005 pt of its converted target.
                    Dim Tolerance As Double = 0.00005 '誤差のしきい値
                    margins(0) = marginPt
                    margins(1) = marginPt
                    margins(2) = marginPt
                    margins(3) = marginPt
                    margins(4) = headerFooterPt
                    margins(5) = headerFooterPt
                    '上、下、左、右のマージン
                    pageMargins(0) = .TopMargin
                    pageMargins(1) = .BottomMargin
                    pageMargins(2) = .LeftMargin
                    pageMargins(3) = .RightMargin
                    '上、下のヘッダー/フッター
                    pageMargins(4) = .HeaderMargin
                    pageMargins(5) = .FooterMargin
                    Dim i As Integer
                    ' This adds six results: indexes 0 to 3 are the page margins, 4 is the header
                    ' and 5 is the footer. Reordering either array alone would compare the wrong
                    ' pair.
                    For i = 0 To pageMargins.Length - 1
                        ret.AddResult(margins(i) - Tolerance < pageMargins(i) And pageMargins(i) < margins(i) + Tolerance)
                    Next

                    '印刷の向き＝横
                    ret.AddResult(.Orientation = Excel.XlPageOrientation.xlLandscape)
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
