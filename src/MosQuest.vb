Imports System.IO
''' <summary>
''' Grades the sheet found by findSheetNumber("年間"). The sheet must hold exactly one chart, and that
''' chart's type, style, data series and position on the sheet are each checked.
''' </summary>
Public Class Q3_29
    Inherits Q3Base

    Protected Overrides Function Mark() As Boolean
        ' Each check below adds one Boolean to objResult, and the method returns
        ' objResult.IsRight. For that reason every failure path adds False instead of returning
        ' early.
        Dim objResult As New clsResult
        Try
            ' A sheet number of zero or less is treated as a missing sheet and records a single
            ' False.
            Dim sheetNum As Integer = findSheetNumber("年間")
            If 0 < sheetNum Then
                Dim sheet As Microsoft.Office.Interop.Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(sheetNum)
                ' Only shapes of type msoChart are counted, so pictures or text boxes on the sheet
                ' do not affect the one-chart rule.
                Dim ChartCount As Integer = 0
                If 0 < sheet.Shapes.Count Then
                    For i As Integer = 1 To sheet.Shapes.Count
                        If sheet.Shapes.Item(i).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                            ChartCount = ChartCount + 1
                        End If
                    Next
                End If
                ' Both operands of And are evaluated. With no shapes ChartCount stays 0, so a
                ' sheet with no charts, or with two or more, falls to the single False below.
                If 0 < sheet.Shapes.Count And ChartCount = 1 Then
                    For i As Integer = 1 To sheet.Shapes.Count
                        If sheet.Shapes.Item(i).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                            objResult.AddResult(sheet.Shapes.Item(i).Visible = Microsoft.Office.Core.MsoTriState.msoTrue)
                            ' A chart shape's OLEFormat.Object is its ChartObject, and casting to
                            ' it is how the Chart, with its type, style and series, is reached.
                            Dim xlChart As Microsoft.Office.Interop.Excel.Chart = CType(sheet.Shapes.Item(i).OLEFormat.Object, Microsoft.Office.Interop.Excel.ChartObject).Chart
                            objResult.AddResult(xlChart.ChartType = Microsoft.Office.Interop.Excel.XlChartType.xl3DPie)
                            objResult.AddResult(CInt(xlChart.ChartStyle) = 264)
                            ' The first series may take its name from D5 or leave the name slot
                            ' empty. Both SERIES formulas share categories B6:B12 and values
                            ' D6:D12, and a match with either one passes.
                            objResult.AddResult(CompFormula(CType(xlChart.SeriesCollection(1), Microsoft.Office.Interop.Excel.Series).Formula, "=SERIES(年間!$D$5,年間!$B$6:$B$12,年間!$D$6:$D$12,1)") Or CompFormula(CType(xlChart.SeriesCollection(1), Microsoft.Office.Interop.Excel.Series).Formula, "=SERIES(,年間!$B$6:$B$12,年間!$D$6:$D$12,1)"))

                            ' Tolerances are half a cell. The top-left corner may be off by half
                            ' the height of G4 and half the width of F5. The bottom-right corner
                            ' may be off by half the height of M18 and half the width of N17.
                            Dim rangeG4Height As Double = CType(sheet.Range("G4").Height, Double) / 2
                            Dim rangeF5Width As Double = CType(sheet.Range("F5").Width, Double) / 2
                            Dim rangeMNHeight As Double = CType(sheet.Range("M18").Height, Double) / 2
                            Dim rangeMNWidth As Double = CType(sheet.Range("N17").Width, Double) / 2

                            Dim shape As Microsoft.Office.Interop.Excel.Shape = sheet.Shapes.Item(i)

                            ' The top-left corner must lie within those tolerances of G5's
                            ' top-left. For example, with G5.Top at 30 and G4 18.75 high,
                            ' shape.Top must fall between 20.625 and 39.375 points.
                            objResult.AddResult(shape.Top >= CType(sheet.Range("G5").Top, Double) - rangeG4Height)
                            objResult.AddResult(shape.Top <= CType(sheet.Range("G5").Top, Double) + rangeG4Height)
                            objResult.AddResult(shape.Left >= CType(sheet.Range("G5").Left, Double) - rangeF5Width)
                            objResult.AddResult(shape.Left <= CType(sheet.Range("G5").Left, Double) + rangeF5Width)

                            ' The bottom-right corner, taken as Top+Height and Left+Width, is
                            ' compared with the bottom-right edge of M17. The chart is therefore
                            ' expected to span G5 through M17.
                            objResult.AddResult(shape.Top + shape.Height >= CType(sheet.Range("M17").Top, Double) + CType(sheet.Range("M17").Height, Double) - rangeMNHeight)
                            objResult.AddResult(shape.Top + shape.Height <= CType(sheet.Range("M17").Top, Double) + CType(sheet.Range("M17").Height, Double) + rangeMNHeight)
                            objResult.AddResult(shape.Left + shape.Width >= CType(sheet.Range("M17").Left, Double) + CType(sheet.Range("M17").Width, Double) - rangeMNWidth)
                            objResult.AddResult(shape.Left + shape.Width <= CType(sheet.Range("M17").Left, Double) + CType(sheet.Range("M17").Width, Double) + rangeMNWidth)

                            ' Since exactly one chart exists, the loop stops at the first chart
                            ' found and visits no further shapes.
                            Exit For
                        End If
                    Next
                Else
                    objResult.AddResult(False)
                End If
            Else
                objResult.AddResult(False)
            End If
        Catch ex As Exception
            ' Any COM or cast failure, such as a chart with no first series, records False instead
            ' of propagating.
            objResult.AddResult(False)
        End Try

        Return objResult.IsRight
    End Function
End Class

''' <summary>
''' Checks fonts, fills, alignment and header text of the table B3:F11 on three worksheets, adding
''' every result to one clsResult.
''' </summary>
Public Class Q3_30
    Inherits Q3Base

    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        Dim FileName As String = ""
        Try

            ' The lookup of "2Q" only decides whether any checks run; the index it returns is then
            ' overwritten by the loop.
            Dim sheetNum As Integer = findSheetNumber("2Q")
            If 0 < sheetNum Then
                ' The sheets are taken by positions 3, 4 and 5 of the active workbook, and each
                ' one receives the same full set of checks.
                For sheetNum = 3 To 5
                    Dim workbook As Microsoft.Office.Interop.Excel.Workbook = _Excel.App.ActiveWorkbook
                    ' A Font or Interior property of a multi-cell range returns a single value
                    ' only when all its cells agree. When they differ, Excel returns a null value,
                    ' the CInt, CDbl or CBool conversion fails, and the Catch records False for
                    ' the whole question.
                    Dim sheet As Microsoft.Office.Interop.Excel.Worksheet = workbook.Sheets(sheetNum)

                    ''範囲B3～F11（セル"B3","B4","B5","B6","B7","B8","B9","B10","B11"）選択
                    ''すべて文字のサイズ11
                    objResult.AddResult(CInt(sheet.Range("B3:F11").Font.Size) = 11)
                    ''範囲B3～F3（B3,C3,D3,E3,F3）選択
                    ''すべて文字のカラー"白"
                    ''太字
                    objResult.AddResult(CDbl(sheet.Range("B3:F3").Font.Color) = RGB(255, 255, 255))
                    ' Bold must be set on every header cell.
                    objResult.AddResult(CBool(sheet.Range("B3:F3").Font.Bold))
                    ''範囲B4～F11（B4,C4,D4,E4,F4,B5,C5,D5,E5,F5,B6,C6,D6,E6,F6,B7,C7,D7,E7,F7,B8,C8,D8,E8,F8,B9,C9,D9,E9,F9,B10,C10,D10,E10,F10,B11,C11,D11,E11,F11）選択
                    ''すべての文字のカラー"黒,テキスト１" RGB(0,0,0)
                    objResult.AddResult(CDbl(sheet.Range("B4:F11").Font.Color) = RGB(0, 0, 0))
                    ''範囲B4:F10(B4,C4,D4,E4,F4,B5,C5,D5,E5,F5,B6,C6,D6,E6,F6,B7,C7,D7,E7,F7,B8,C8,D8,E8,F8,B9,C9,D9,E9,F9,B10,C10,D10,E10,F10）選択
                    ''太字ではない
                    objResult.AddResult(CBool(sheet.Range("B4:F10").Font.Bold) = False)
                    ''範囲B11～F11（B11,C11,D11,E11,F11）選択
                    ''すべての文字のスタイル　太字
                    objResult.AddResult(CBool(sheet.Range("B11:F11").Font.Bold))
                    ''範囲B3～F3（B3,C3,D3,E3,F3）選択
                    ''すべてセルスタイル　青,アクセント1 RGB(91,155,213)
                    objResult.AddResult(CDbl(sheet.Range("B3:F3").Interior.Color) = RGB(91, 155, 213))
                    ''範囲B4～F4(B4,C4,D4,E4,F4）選択
                    ''すべてセルスタイル　黒、テキスト1、白10%（背景 1、15%） RGB(217,217,217)
                    objResult.AddResult(CDbl(sheet.Range("B4:F4").Interior.Color) = RGB(217, 217, 217))
                    ' Fill colors alternate by row: rows 4, 6, 8 and 10 are gray and rows 5, 7 and
                    ' 9 are white. VB's RGB packs red + green*256 + blue*65536, the same order
                    ' Excel's Color uses, so RGB(217,217,217) is 217 + 55552 + 14221312 =
                    ' 14277081.
                    objResult.AddResult(CDbl(sheet.Range("B5:F5").Interior.Color) = RGB(255, 255, 255))
                    objResult.AddResult(CDbl(sheet.Range("B6:F6").Interior.Color) = RGB(217, 217, 217))
                    objResult.AddResult(CDbl(sheet.Range("B7:F7").Interior.Color) = RGB(255, 255, 255))
                    objResult.AddResult(CDbl(sheet.Range("B8:F8").Interior.Color) = RGB(217, 217, 217))
                    objResult.AddResult(CDbl(sheet.Range("B9:F9").Interior.Color) = RGB(255, 255, 255))
                    objResult.AddResult(CDbl(sheet.Range("B10:F10").Interior.Color) = RGB(217, 217, 217))
                    ''セル範囲B11～F11（B11,C11,D11,E11,F11)選択
                    ''すべてセルのスタイル　標準 RGB(255,255,255)
                    objResult.AddResult(CDbl(sheet.Range("B11:F11").Interior.Color) = RGB(255, 255, 255))
                    ''範囲B3～F3,B11（B3,C3,D3,E3,F3,B11）選択
                    ''すべて配置　センタリング
                    objResult.AddResult(CInt(sheet.Range("B3:F3").HorizontalAlignment) = Microsoft.Office.Interop.Excel.Constants.xlCenter)
                    ' B11 alone must be centered, while C11:F11 must not be.
                    objResult.AddResult(CInt(sheet.Range("B11").HorizontalAlignment) = Microsoft.Office.Interop.Excel.Constants.xlCenter)
                    ''範囲B4～F10（B4,C4,D4,E4,F4,B5,C5,D5,E5,F5,B6,C6,D6,E6,F6,B7,C7,D7,E7,F7,B8,C8,D8,E8,F8,B9,C9,D9,E9,F9,B10,C10,D10,E10,F10）選択
                    ''センタリングでない
                    objResult.AddResult(CInt(sheet.Range("B4:F10").HorizontalAlignment) <> Microsoft.Office.Interop.Excel.Constants.xlCenter)
                    ''範囲C11～F11（C11,D11,E11,F11）選択
                    ''センタリングでない
                    objResult.AddResult(CInt(sheet.Range("C11:F11").HorizontalAlignment) <> Microsoft.Office.Interop.Excel.Constants.xlCenter)
                    ''セルA3,G3,範囲B2～F2選択
                    ''青,アクセント１でない
                    objResult.AddResult(CDbl(sheet.Range("A3").Interior.Color) <> RGB(91, 155, 213))
                    ' The cells just outside the header row, A3, G3 and B2:F2, must not carry the
                    ' header's blue fill, so filling a wider area fails.
                    objResult.AddResult(CDbl(sheet.Range("G3").Interior.Color) <> RGB(91, 155, 213))
                    objResult.AddResult(CDbl(sheet.Range("B2:F2").Interior.Color) <> RGB(91, 155, 213))
                    ''範囲C3～E3(C3,D3,E3)選択
                    ''月入力されていない"４月","５月","６月"
                    objResult.AddResult(CStr(sheet.Range("C3").Text) <> "4月")
                    ' C3 to E3 must not display the literal texts "4月", "5月" and "6月". Text is the
                    ' displayed string, so the cells are compared as shown, after formatting.
                    objResult.AddResult(CStr(sheet.Range("D3").Text) <> "5月")
                    objResult.AddResult(CStr(sheet.Range("E3").Text) <> "6月")
                Next
            Else
                objResult.AddResult(False)
            End If
        Catch ex As Exception
            objResult.AddResult(False)
        Finally
            ' Placed in Finally, DeleteExcelXML runs whether the checks completed or threw.
            DeleteExcelXML(FileName)
        End Try

        Return objResult.IsRight
    End Function
End Class

''' <summary>
''' Copies a CSV from the resources folder into the study folder on the desktop before the task and
''' deletes it afterward. During marking, it opens the workbook saved in the study folder and checks
''' its name and print title rows.
''' </summary>
Public Class Q3_31
    Inherits Q3Base
    Public Overrides Sub BeforeProject()
        ' The study folder is the desktop joined with clsMos._StudyDocumentsFolderName and
        ' clsMos._StudyFolderName. AfterProject and Mark build the same path, so the three must
        ' stay in step.
        Dim resultPath As String = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        ' The source CSV comes from the resources folder returned for argument 3.
        Dim resourcesPath As String = clsMosBase.GetResourcesFolderPath(3)
        Dim uriageCsvPath As String = System.IO.Path.Combine(resultPath, "uriage.csv")
        Dim orgCsvPath As String = System.IO.Path.Combine(resourcesPath, "uriage.csv")
        ' A uriage.csv left from an earlier run is overwritten.
        System.IO.File.Copy(orgCsvPath, uriageCsvPath, True)
    End Sub

    Public Overrides Sub AfterProject()
        Dim resultPath As String = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim uriageCsvPath As String = System.IO.Path.Combine(resultPath, "uriage.csv")

        ' File.Delete does not throw when the file is already gone, so a missing uriage.csv is
        ' tolerated; a missing folder still throws.
        System.IO.File.Delete(uriageCsvPath)
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        Dim resultPath As String = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim orgFilePath As String = System.IO.Path.Combine(resultPath, "mogi3-kadai7.xlsx")

        ' Marking runs against mogi3-kadai7.xlsx as opened from the study folder, after the
        ' current file is closed.
        _App.CloseFile()
        _App.OpenFile(orgFilePath)

        Try
            ' OpenFile sits outside the Try, so a failure to open propagates to the caller instead
            ' of recording False. The name check then confirms that the opened workbook is the
            ' active one.
            objResult.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi3-kadai7.xlsx")
            Dim sheetNum As Integer = findSheetNumber("0701")
            If 0 < sheetNum Then
                Dim pagesetup As Microsoft.Office.Interop.Excel.PageSetup = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNum), Microsoft.Office.Interop.Excel.Worksheet).PageSetup
                ' Row 3 must be set as the row repeated at the top of each printed page, in the
                ' absolute form "$3:$3".
                objResult.AddResult(pagesetup.PrintTitleRows = "$3:$3")
            Else
                objResult.AddResult(False)
            End If
        Catch ex As Exception
            objResult.AddResult(False)
        End Try

        Return objResult.IsRight
    End Function
End Class

''' <summary>
''' Checks the header and footer sections of sheet "0701": the center footer must read
''' "&amp;P/&amp;N", the left header may hold "&amp;F", and every other section must be empty.
''' </summary>
Public Class Q3_32
    Inherits Q3Base
    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        Try
            Dim sheetNum As Integer = findSheetNumber("0701")
            If 0 < sheetNum Then
                Dim pagesetup As Microsoft.Office.Interop.Excel.PageSetup = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNum), Microsoft.Office.Interop.Excel.Worksheet).PageSetup
                ' The left header may be empty or hold "&F", the file-name code.
                objResult.AddResult(pagesetup.LeftHeader = "" Or pagesetup.LeftHeader = "&F")
                objResult.AddResult(pagesetup.CenterHeader = "")
                objResult.AddResult(pagesetup.RightHeader = "")

                objResult.AddResult(pagesetup.LeftFooter = "")
                ' "&P/&N" prints as the current page over the page count, for example 2/5 on the
                ' second of five pages.
                objResult.AddResult(pagesetup.CenterFooter = "&P/&N")
                objResult.AddResult(pagesetup.RightFooter = "")
            Else
                objResult.AddResult(False)
            End If
        Catch ex As Exception
            objResult.AddResult(False)
        End Try

        Return objResult.IsRight
    End Function
End Class

''' <summary>
''' Checks that the second shape on sheet "時間帯別" is a visible clustered 3D column chart with the
''' expected first-series ranges.
''' </summary>
Public Class Q3_33
    Inherits Q3Base

    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        '全てのオフィスを閉じる　ワークブックを閉じない
        _Excel.CloseOffice(False)
        ' Office is closed first, then the base BeforeOpen runs. False is passed to it regardless
        ' of the caller's isRestore.
        MyBase.BeforeOpen(False)
    End Sub
    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        Try
            Dim sheetNum As Integer = findSheetNumber("時間帯別")
            If 0 < sheetNum Then
                Dim sheet As Microsoft.Office.Interop.Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(sheetNum)
                If 0 < sheet.Shapes.Count Then
                    ' The chart is addressed by position 2, so a sheet with only one shape makes
                    ' Item(2) throw, and the Catch records False.
                    If sheet.Shapes.Item(2).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                        objResult.AddResult(sheet.Shapes.Item(2).Visible = Microsoft.Office.Core.MsoTriState.msoTrue)
                        Dim xlChart As Microsoft.Office.Interop.Excel.Chart = CType(sheet.Shapes.Item(2).OLEFormat.Object, Microsoft.Office.Interop.Excel.ChartObject).Chart
                        objResult.AddResult(xlChart.ChartType = Microsoft.Office.Interop.Excel.XlChartType.xl3DColumnClustered)
                        ' The series must take its name from B5, categories from C3:N3 and values
                        ' from C5:N5, the twelve columns C through N.
                        objResult.AddResult(CompFormula(CType(xlChart.SeriesCollection(1), Microsoft.Office.Interop.Excel.Series).Formula, "=SERIES(時間帯別!$B$5,時間帯別!$C$3:$N$3,時間帯別!$C$5:$N$5,1)"))
                    End If
                Else
                    objResult.AddResult(False)
                End If
            Else
                objResult.AddResult(False)
            End If
        Catch ex As Exception
            objResult.AddResult(False)
        End Try

        Return objResult.IsRight
    End Function
End Class

''' <summary>
''' Checks sheet "0702" for six header labels in B3:G3, running numbers 1 to 74 in B4:B77, and a
''' column width of 10 for columns B through G only.
''' </summary>
Public Class Q3_34
    Inherits Q3Base
    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        Try
            Dim sheetNum As Integer = findSheetNumber("0702")
            If 0 < sheetNum Then
                Dim sheet As Microsoft.Office.Interop.Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(sheetNum)
                objResult.AddResult(CStr(sheet.Range("B3").Value) = "No.")
                objResult.AddResult(CStr(sheet.Range("C3").Value) = "時間帯")
                objResult.AddResult(CStr(sheet.Range("D3").Value) = "年代")
                objResult.AddResult(CStr(sheet.Range("E3").Value) = "性別")
                objResult.AddResult(CStr(sheet.Range("F3").Value) = "購入金額")
                objResult.AddResult(CStr(sheet.Range("G3").Value) = "消費税")
                For i As Long = 4 To 77
                    ' Row i must display i-3, so B4 shows "1" and B77 shows "74". Because Text is
                    ' compared, a number format that changes the display fails.
                    objResult.AddResult(CStr(sheet.Range("B" & i).Text) = CStr(i - 3))
                Next
                ' ColumnWidth of B:G yields one value only when all six columns share it. Mixed
                ' widths come back null, and the conversion lands in the Catch.
                objResult.AddResult(CDbl(sheet.Range("B:G").ColumnWidth) = 10)
                ' Columns A and H must differ from 10, so widening the selection past B:G fails.
                objResult.AddResult(CDbl(sheet.Range("A:A").ColumnWidth) <> 10)
                objResult.AddResult(CDbl(sheet.Range("H:H").ColumnWidth) <> 10)
            Else
                objResult.AddResult(False)
            End If
        Catch ex As Exception
            objResult.AddResult(False)
        End Try

        Return objResult.IsRight
    End Function
End Class
''' <summary>
''' Checks that the second shape on "時間帯別" is a visible chart whose shape Title equals "時間帯別購入金額".
''' </summary>
Public Class Q3_35
    Inherits Q3Base
    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        Try
            Dim sheetNum As Integer = findSheetNumber("時間帯別")
            If 0 < sheetNum Then
                Dim sheet As Microsoft.Office.Interop.Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(sheetNum)
                If 0 < sheet.Shapes.Count Then
                    If sheet.Shapes.Item(2).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                        objResult.AddResult(sheet.Shapes.Item(2).Visible = Microsoft.Office.Core.MsoTriState.msoTrue)
                        ' Title is read from the Shape object itself, not from the chart's
                        ' ChartTitle.
                        objResult.AddResult(sheet.Shapes.Item(2).Title = "時間帯別購入金額")
                    End If
                Else
                    objResult.AddResult(False)
                End If
            Else
                objResult.AddResult(False)
            End If
        Catch ex As Exception
            objResult.AddResult(False)
        End Try

        Return objResult.IsRight
    End Function
End Class

''' <summary>
''' Shared base for these questions. It holds an InternetExplorerTypedURLs object, calling
''' Escape(True) on it before opening and Restore after closing. After loading, it sets data label
''' number formats on a chart for question numbers 46 and above.
''' </summary>
Public Class Q3Base
    Inherits clsExcelQuest

    ''' <summary>
    ''' Each question object has its own instance, so Restore in AfterClose acts on the same object
    ''' that Escape was called on in BeforeOpen.
    ''' </summary>
    Private _TmpInternetExplorerTypedUrls As clsOfficeQuest.InternetExplorerTypedURLs = New clsOfficeQuest.InternetExplorerTypedURLs

    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        _TmpInternetExplorerTypedUrls.Escape(True)
    End Sub

    Public Overrides Sub AfterLoad(Optional ByVal isRestore As Boolean = False)
        MyBase.AfterLoad(False)
        ' For QuestNo 46 and above, the first shape on the first sheet must be a chart with at
        ' least three series. Otherwise the cast or the SeriesCollection call throws, and since
        ' AfterLoad has no Catch, the exception reaches the caller.
        If 46 <= _ExamQuest.QuestNo Then
            Dim sheet As Microsoft.Office.Interop.Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(1)
            Dim xlChart As Microsoft.Office.Interop.Excel.Chart = CType(sheet.Shapes.Item(1).OLEFormat.Object, Microsoft.Office.Interop.Excel.ChartObject).Chart()
            Dim dataLabels1 As Microsoft.Office.Interop.Excel.DataLabels = DirectCast(CType(xlChart.SeriesCollection(1), Microsoft.Office.Interop.Excel.Series).DataLabels(), Microsoft.Office.Interop.Excel.DataLabels)
            Dim dataLabels2 As Microsoft.Office.Interop.Excel.DataLabels = DirectCast(CType(xlChart.SeriesCollection(2), Microsoft.Office.Interop.Excel.Series).DataLabels(), Microsoft.Office.Interop.Excel.DataLabels)
            Dim dataLabels3 As Microsoft.Office.Interop.Excel.DataLabels = DirectCast(CType(xlChart.SeriesCollection(3), Microsoft.Office.Interop.Excel.Series).DataLabels(), Microsoft.Office.Interop.Excel.DataLabels)
            ' The format shows positives with thousands separators and a trailing space the width
            ' of ")", and negatives in red inside parentheses. For example, 1234 shows as "1,234 "
            ' and -1234 as "(1,234)".
            dataLabels1.NumberFormat = "#,##0_);[Red](#,##0)"
            dataLabels2.NumberFormat = "#,##0_);[Red](#,##0)"
            dataLabels3.NumberFormat = "#,##0_);[Red](#,##0)"
        End If
    End Sub

    Public Overrides Sub AfterClose()
        ' Restore is the counterpart of the Escape call in BeforeOpen, so a subclass that
        ' overrides BeforeOpen, as Q3_33 does, must still reach the base call to keep the pair.
        _TmpInternetExplorerTypedUrls.Restore()
    End Sub

End Class
