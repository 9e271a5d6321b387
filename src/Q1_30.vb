' Grades how the sheets 10月, 11月 and 会員名簿 fit on printed pages, and accepts either of two
' approaches. The first pass passes when each sheet is fitted to one page tall and one page wide,
' plus a print-area check on 会員名簿. Only if that pass fails is ret replaced and a second pass run,
' which expects specific page breaks, a zoom at or below a per-sheet limit and a given print area
' on 会員名簿. The mark then reflects the second pass only.
Option Strict Off
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal

Public Class Q1_30
    Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        Dim sheetNames() As String = {"10月", "11月", "会員名簿"} 'シート名の配列
        Dim ret As New clsResult
        Try
            With _Excel.App.ActiveWorkbook
                Dim i As Integer
                For i = 0 To sheetNames.Length - 1
                    Dim index As Integer = findSheetNumber(sheetNames(i))
                    ' A missing sheet ends the mark with False. The second pass skips this check,
                    ' which is fine because it only runs after all three sheets were found here.
                    If index <= 0 Then
                        Return False
                    End If

                    'シートを指定
                    Dim ws As Excel._Worksheet = .Sheets(index)

                    ' 拡大縮小は抜きの設定
                    ret.AddResult(CInt(ws.PageSetup.FitToPagesTall) = 1)
                    '1ページに収める
                    ret.AddResult(CInt(ws.PageSetup.FitToPagesWide) = 1)
                    '印刷範囲
                    If i = 2 Then
                        ' i = 2 is 会員名簿, the only sheet whose print area is checked.
                        ret.AddResult(ws.PageSetup.PrintArea = "")
                    End If
                Next i
                ' Success with the first approach returns at once, without running the second
                ' pass.
                If ret.IsRight = True Then
                    Return True
                End If
                ret = New clsResult()

                '改ページの詳細を記録する
                'Part1 縦方向 = 10月〜11月  横方向 = 会員名簿
                Dim BpRelation1() As Integer = {-4142, -4105}
                '-4142 = xlnone改ページを解除する
                '-4105 = Auto改ページを自動にする
                'Part2 縦方向 = 会員名簿
                Dim maxZoom() As Integer = {81, 81, 80}

                For i = 0 To sheetNames.Length - 1
                    Dim j As Integer
                    Dim index As Integer = findSheetNumber(sheetNames(i))
                    Dim ws As Excel._Worksheet = .Sheets(index)
                    For j = 0 To BpRelation1.Length - 1
                        Dim rc As String = ""
                        Dim setBpRelation As Integer = -1
                        If i < 2 Then
                            '10月から11月 = 列方向
                            rc = Convert.ToChar(j + 78)
                            setBpRelation = CType(ws.Columns(rc), Excel.Range).PageBreak
                        ElseIf i = 2 Then
                            '会員名簿シート
                            Dim y As Integer = j + 26
                            rc = y.ToString
                            setBpRelation = CType(ws.Rows(rc), Excel.Range).PageBreak
                        End If
                        ret.AddResult(setBpRelation = BpRelation1(j))
                    Next
                    '拡大縮小率が設定値以下になっている事
                    Dim zoomVal As Integer = ws.PageSetup.Zoom
                    ' maxZoom uses the same indexes as sheetNames: at most 81 for 10月 and 11月, and
                    ' at most 80 for 会員名簿.
                    ret.AddResult(zoomVal <= maxZoom(i))
                    Dim strPrintArea As String
                    strPrintArea = ws.PageSetup.PrintArea
                    If i = 2 Then
                        ret.AddResult(strPrintArea = "$A$1:$J$26")
                    End If
                Next i
            End With 'App.ActiveWorkbook
        Catch ex As Exception
            ret.AddResult(False)
        End Try
        Return ret.IsRight
    End Function

End Class
