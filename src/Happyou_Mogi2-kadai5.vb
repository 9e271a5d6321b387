' Mark methods that grade practice workbooks against the state the task expects. Q2_23 and Q2_27
' close the current file and open mogi2-kadai5.xlsx or mogi2-kadai6.xlsx from the study folder
' under the desktop. The other classes open nothing and inspect the active workbook. Each method
' finds a sheet by name with findSheetNumber and checks one kind of setting: outline grouping,
' cell text, hyperlinks, chart settings, wrap text, sheet order, formulas, conditional formatting,
' table sort or page setup. Every check is added to a clsResult, and the method returns
' re.IsRight. An exception is caught and recorded as a failed check.
Imports Microsoft.Office.Interop
Imports Office = Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel

Public Class Q2_21
    Inherits Q2Base
    'Book: mogi2-kadai4
    Protected Overrides Function Mark() As Boolean
        Dim re As New clsResult
        Try
            Dim indexOfSheet As Integer = Me.findSheetNumber("年間申込者数")
            If indexOfSheet > 0 Then
                Dim wb As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel._Worksheet = wb.Sheets(indexOfSheet)

                'シート「年間申込者数」でアウトラインの自動設定が解除されている
                re.AddResult(sheet.Outline.AutomaticStyles = False)
                'シート「年間申込者数」で集計列は右側にある
                re.AddResult(sheet.Outline.SummaryColumn = XlSummaryColumn.xlSummaryOnRight)

                '列B:Gの集計インデックスが3で、折り畳まれている
                Dim cols As Excel.Range = sheet.Columns("B:G")
                ' The expected levels nest: detail columns B:G and I:N at 3, columns H and O at 2,
                ' and P at 1. A range is read as a whole, so every column in it must report the
                ' same level.
                re.AddResult(CInt(cols.OutlineLevel) = 3)
                re.AddResult(CBool(cols.Hidden))
                '列I:Nも折り畳まれている
                cols = sheet.Columns("I:N")
                re.AddResult(CInt(cols.OutlineLevel) = 3)
                re.AddResult(CBool(cols.Hidden))
                '列Hは集計インデックス2のアウトラインの一部である
                cols = sheet.Columns("H")
                re.AddResult(CInt(cols.OutlineLevel) = 2)
                ' Summary columns must stay visible while their detail columns are collapsed,
                ' hence Not Hidden.
                re.AddResult(Not CBool(cols.Hidden))
                '列Oは列H:Nの全体集計で、アウトド他ライン2の一部である
                cols = sheet.Columns("O")
                re.AddResult(CInt(cols.OutlineLevel) = 2)
                re.AddResult(Not CBool(cols.Hidden))
                '列Pは集計インデックス1である
                cols = sheet.Columns("P")
                re.AddResult(CInt(cols.OutlineLevel) = 1)
                re.AddResult(Not CBool(cols.Hidden))

                'sheet[年間申込者数]
                '行4:7の集計インデックスが3で、折り畳まれている
                Dim rows As Excel.Range = sheet.Rows("4:7")
                re.AddResult(CInt(rows.OutlineLevel) = 3)
                re.AddResult(CBool(rows.Hidden))
                '行9:10、12:14も同じ
                rows = sheet.Rows("9:10")
                re.AddResult(CInt(rows.OutlineLevel) = 3)
                re.AddResult(CBool(rows.Hidden))
                rows = sheet.Rows("12:14")
                re.AddResult(CInt(rows.OutlineLevel) = 3)
                re.AddResult(CBool(rows.Hidden))
                '行8、11、15は 　　集計インデックス2のアウトライン1の一部で、折り畳まれていない
                For Each rowNum As Integer In New Integer(2) {8, 11, 15}
                    ' A lone row number as text, such as "8", selects that whole row.
                    rows = sheet.Rows(rowNum.ToString)
                    re.AddResult(CInt(rows.OutlineLevel) = 2)
                    re.AddResult(Not CBool(rows.Hidden))
                Next
                '行16は集計インデックス1のアウトラインの一部である
                rows = sheet.Rows("16")
                re.AddResult(CInt(rows.OutlineLevel) = 1)
                re.AddResult(Not CBool(rows.Hidden))

            Else
                re.AddResult(False)
            End If

        Catch ex As Exception
            re.AddResult(False)
        End Try

        Return re.IsRight
    End Function
End Class

Public Class Q2_22
    Inherits Q2Base
    'Book: mogi2-kadai4
    Protected Overrides Function Mark() As Boolean
        Dim re As New clsResult
        Try
            Dim indexOfSheet As Integer = Me.findSheetNumber("会員")
            If indexOfSheet > 0 Then
                Dim wb As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel._Worksheet = wb.Sheets(indexOfSheet)
                ' CStr turns an empty cell into an empty string, so a blank cell fails instead of
                ' throwing. The postal code is compared as text, so the cell must hold the string
                ' "142-0042".
                re.AddResult(CStr(sheet.Range("A3").Value) = "会員番号")
                re.AddResult(CStr(sheet.Range("B5").Value) = "佐藤　はるか")
                re.AddResult(CStr(sheet.Range("C7").Value) = "タナカ　ケンジ")
                re.AddResult(CStr(sheet.Range("D9").Value) = "142-0042")
            End If

        Catch ex As Exception
            re.AddResult(False)
        End Try

        Return re.IsRight
    End Function
End Class

Public Class Q2_23
    Inherits Q2Base

    'Book: mogi2-kadai5
    Protected Overrides Function Mark() As Boolean
        Dim re As New clsResult
        Try
            Dim targetFolder As String
            Dim fileName As String
            targetFolder = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), _
                                                clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            fileName = System.IO.Path.Combine(targetFolder, "mogi2-kadai5.xlsx")
            ' Q2_24 to Q2_26 open nothing themselves and read ご提案 and スケジュール from whichever
            ' workbook is active.
            _App.CloseFile()
            _App.OpenFile(fileName)

            Dim sheetIndex As Integer = Me.findSheetNumber("ご提案")
            If sheetIndex > 0 Then
                Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel._Worksheet = book.Sheets(sheetIndex)
                ' Text is the string as displayed, so the check depends on what the cell shows
                ' rather than its stored Value.
                re.AddResult(CStr(sheet.Range("B12").Text) = "※国内パーティについてもお気軽にご相談ください。")
                ' The cell passes only when no hyperlink remains on B12.
                If sheet.Range("B12").Hyperlinks.Count = 0 Then
                    re.AddResult(True)
                Else
                    re.AddResult(False)
                End If

            Else
                re.AddResult(False)
            End If

        Catch ex As Exception
            re.AddResult(False)
        End Try

        Return re.IsRight
    End Function
End Class

Public Class Q2_24
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim re As New clsResult
        Try
            Dim sheetIndex As Integer = Me.findSheetNumber("ご提案")
            If sheetIndex > 0 Then
                Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel._Worksheet = book.Sheets(sheetIndex)
                If sheet.Shapes.Count > 0 Then
                    ' Shapes are indexed from 1, and the loop visits every shape while skipping
                    ' non-charts. Each chart adds two results, so with two charts both must pass.
                    ' If shapes exist but none is a chart, this branch adds no result.
                    For indexShape As Integer = 1 To sheet.Shapes.Count
                        If sheet.Shapes.Item(indexShape).Type = Office.MsoShapeType.msoChart Then
                            ' For a chart shape, OLEFormat.Object yields the ChartObject, and its
                            ' Chart carries the style and title settings.
                            Dim ChartObj As Excel.ChartObject = sheet.Shapes.Item(indexShape).OLEFormat.Object
                            Dim chart As Excel.Chart = ChartObj.Chart
                            '1)グラフスタイルが適用されていない
                            re.AddResult(CInt(chart.ChartStyle) = 348)
                            '2)グラフタイトルが表示されていない
                            re.AddResult(chart.HasTitle = False)
                        End If
                    Next indexShape
                Else
                    re.AddResult(False)
                End If

            Else
                re.AddResult(False)
            End If
        Catch ex As Exception
            re.AddResult(False)
        End Try

        Return re.IsRight
    End Function
End Class

Public Class Q2_25
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim re As New clsResult
        Try
            Dim sheetIndex As Integer = Me.findSheetNumber("ご提案")
            If sheetIndex > 0 Then
                Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel._Worksheet = book.Sheets(sheetIndex)
                'セル範囲[C31:G31]で折り返して全体を表示するが適用されている
                re.AddResult(CBool(sheet.Range("C31:G31").WrapText))
                'セル範囲[B32:B38]で折り返して全体を表示するが適用されている
                re.AddResult(CBool(sheet.Range("B32:B38").WrapText))
                'セル[B31]に適用されていない
                re.AddResult(Not CBool(sheet.Range("B31").WrapText))
                'セル[H31]に適用されていない
                re.AddResult(Not CBool(sheet.Range("H31").WrapText))
                'セル[B39]に適用されていない
                re.AddResult(Not CBool(sheet.Range("B39").WrapText))
                'セル[C32]に適用されていない
                re.AddResult(Not CBool(sheet.Range("C32").WrapText))
            Else
                re.AddResult(False)
            End If

        Catch ex As Exception
            re.AddResult(False)
        End Try

        Return re.IsRight
    End Function
End Class

Public Class Q2_26
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim re As New clsResult
        Try
            Dim sheetIndex As Integer = Me.findSheetNumber("スケジュール")
            If sheetIndex > 0 Then
                Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel._Worksheet = book.Sheets(sheetIndex)

                '「スケジュール」シートが表示されている
                re.AddResult(CBool(sheet.Visible))
                'シート「ご提案」とシート「国内会場リスト」の間にある
                re.AddResult(findSheetNumber("ご提案") < sheetIndex)
                ' Sheet order is judged by the indices from findSheetNumber. Indices 1, 2, 3 for
                ' ご提案, スケジュール and 国内会場リスト pass, while 1, 3, 2 fail this second comparison.
                re.AddResult(sheetIndex < findSheetNumber("国内会場リスト"))
            Else
                re.AddResult(False)
            End If

        Catch ex As Exception
            re.AddResult(False)
        End Try

        Return re.IsRight
    End Function
End Class

Public Class Q2_27
    Inherits Q2Base
    'Book: mogi2-kadai6
    Protected Overrides Function Mark() As Boolean
        Dim re As New clsResult
        Try
            Dim targetFolder, fileName As String
            targetFolder = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), _
                                                clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            fileName = System.IO.Path.Combine(targetFolder, "mogi2-kadai6.xlsx")

            _App.CloseFile()
            _App.OpenFile(fileName)
            Dim indexOfSheet As Integer = Me.findSheetNumber("観葉植物")
            If indexOfSheet > 0 Then
                Dim wb As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel._Worksheet = wb.Sheets(indexOfSheet)

                ' Seven rows, 4 to 10, are checked. Each may use a relative C reference, a $C
                ' reference or the table's structured reference [@英語名].
                For indexRow As Integer = 4 To 10
                    re.AddResult(clsExcelQuest.CompFormula(sheet.Range("D" & indexRow.ToString).Formula, "=LOWER(C" & indexRow.ToString & ")") Or _
                                clsExcelQuest.CompFormula(sheet.Range("D" & indexRow.ToString).Formula, "=LOWER($C" & indexRow.ToString & ")") Or _
                                clsExcelQuest.CompFormula(sheet.Range("D" & indexRow.ToString).Formula, "=LOWER([@英語名])"))
                Next indexRow

            Else
                re.AddResult(False)
            End If

        Catch ex As Exception
            re.AddResult(False)
        End Try

        Return re.IsRight
    End Function
End Class
Public Class Q2_28
    Inherits Q2Base
    'Book: mogi2-kadai4
    Protected Overrides Function Mark() As Boolean
        Dim re As New clsResult
        Try
            Dim indexOfSheet As Integer = Me.findSheetNumber("観葉植物")
            If indexOfSheet > 0 Then
                Dim wb As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel._Worksheet = wb.Sheets(indexOfSheet)

                ' The count on the whole range and the per-cell counts below must all be 1. G3 and
                ' G11 must have no rule, which catches a rule spread beyond G4:G10.
                re.AddResult(sheet.Range("G4：G10").FormatConditions.Count = 1)
                Dim rule As Excel.FormatCondition = sheet.Range("G4：G10").FormatConditions(1)
                re.AddResult(rule.Type = XlFormatConditionType.xlCellValue)
                re.AddResult(rule.Operator = 8)         'xlLessEqual
                re.AddResult(rule.Formula1 = "=5")
                re.AddResult(CStr(rule.Font.FontStyle) = "太字")
                ' VB's RGB builds red + green*256 + blue*65536, so RGB(0, 112, 192) is 112*256 +
                ' 192*65536 = 12611584. That is compared with the font color as a Double.
                re.AddResult(CDbl(rule.Font.Color) = RGB(0, 112, 192))
                re.AddResult(sheet.Range("G3").FormatConditions.Count = 0)
                re.AddResult(sheet.Range("G11").FormatConditions.Count = 0)

                For indexRow As Integer = 4 To 10
                    re.AddResult(sheet.Range("G" & indexRow.ToString).FormatConditions.Count = 1)
                Next indexRow

            Else
                re.AddResult(False)
            End If

        Catch ex As Exception
            re.AddResult(False)
        End Try

        Return re.IsRight
    End Function
End Class
Public Class Q2_29
    Inherits Q2Base
    'Book: mogi2-kadai4
    Protected Overrides Function Mark() As Boolean
        Dim re As New clsResult
        Try
            Dim indexOfSheet As Integer = Me.findSheetNumber("観葉植物")
            If indexOfSheet > 0 Then
                Dim wb As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel._Worksheet = wb.Sheets(indexOfSheet)
                ' Only the first table on the sheet is read. With no table, ListObjects(1) throws
                ' and the Catch records a failure.
                Dim list As Excel.ListObject = sheet.ListObjects(1)
                re.AddResult(list.Sort.Header = XlYesNoGuess.xlYes)
                re.AddResult(list.Sort.SortFields(1).Order = XlSortOrder.xlDescending)
                ' Key.Column is the sheet column number of the sort key, so 6 means column F.
                re.AddResult(list.Sort.SortFields(1).Key.Column = 6)

            Else
                re.AddResult(False)
            End If

        Catch ex As Exception
            re.AddResult(False)
        End Try

        Return re.IsRight
    End Function
End Class
Public Class Q2_30
    Inherits Q2Base
    'Book: mogi2-kadai4
    Protected Overrides Function Mark() As Boolean
        Dim re As New clsResult
        Try
            Dim indexOfSheet As Integer = Me.findSheetNumber("観葉植物")
            If indexOfSheet > 0 Then
                Dim wb As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel._Worksheet = wb.Sheets(indexOfSheet)
                ' The size passes if it equals the xlPaperB5 enumeration value or the integer 187.
                re.AddResult(sheet.PageSetup.PaperSize = XlPaperSize.xlPaperB5 Or _
                                    CInt(sheet.PageSetup.PaperSize) = 187)
                re.AddResult(sheet.PageSetup.Orientation = XlPageOrientation.xlLandscape)
                ' Zoom reads False when fit-to-page scaling is in use, so that branch checks the
                ' page width. Otherwise the zoom percentage must be 63 or 64, so 65 fails.
                If CBool(sheet.PageSetup.Zoom) = False Then
                    re.AddResult(CInt(sheet.PageSetup.FitToPagesWide) = 1)
                Else
                    Dim zoomPercent As Integer = CInt(sheet.PageSetup.Zoom)
                    re.AddResult(63 <= zoomPercent And zoomPercent <= 64)
                End If

            Else
                re.AddResult(False)
            End If

        Catch ex As Exception
            re.AddResult(False)
        End Try

        Return re.IsRight
    End Function
End Class
