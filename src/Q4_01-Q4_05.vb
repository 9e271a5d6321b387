' Five marking classes each override Mark from Q4Base, inspect one task's outcome in an Excel
' workbook through Interop, and return clsResult.IsRight. Each locates a sheet by name with
' findSheetNumber, reads properties such as chart settings, cell formulas, sheet zoom or shape
' rotation, and feeds each finding to result.AddResult as a boolean. Any exception inside the
' checks is caught and recorded as one False result. Only Q4_01 closes the current file and opens
' the task workbook; the other classes read _Excel.App.ActiveWorkbook as they find it. Q4_03
' instead reads sheet XML written to disk by clsExcelQuest.WriteExcelXML, and removes it again in
' a Finally block.
Imports Microsoft.Office
Imports Microsoft.Office.Interop.Excel

''' <summary>
''' Marks the chart task: reopens the task workbook, requires exactly one chart on the target sheet,
''' and checks its axes, style, title, legend, data labels and gridlines.
''' </summary>
Public Class Q4_01
    Inherits Q4Base
    Protected Overrides Function Mark() As Boolean
        Dim filePath As String
        Dim result As clsResult = New clsResult()
        ' The folder is Desktop, then the study documents folder, then the study folder, with both
        ' folder names taken from clsMos.
        Dim folder As String = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        filePath = System.IO.Path.Combine(folder, "mogi4-kadai1.xlsx")
        ' The current file is closed before the task file is opened; every check below reads
        ' _Excel.App.ActiveWorkbook rather than the opened path.
        _App.CloseFile()
        _App.OpenFile(filePath)

        '--- 開始

        Dim sheetNo As Integer
        Dim i As Integer
        Dim cntChart As Integer
        Dim j As Integer

        ' Each check appends one boolean to result, and an exception anywhere below, such as a
        ' chart without the expected parts, adds False instead of escaping Mark.
        Try

            'ファイル名確認
            result.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi4-kadai1.xlsx")

            'シートのグラフ数を探す
            'シートのインデックスを取得する
            sheetNo = findSheetNumber("Sheet1")
            'シートの別名に対応する
            If sheetNo < 0 Then
                sheetNo = findSheetNumber("団体総合")
            Else
                result.AddResult(False)
            End If

            ' If neither name matched, the not-found number from findSheetNumber is passed to
            ' Sheets unchanged, and any error from that lands in the Catch.
            Dim objWs As Microsoft.Office.Interop.Excel._Worksheet = _Excel.App.ActiveWorkbook.Sheets(sheetNo)
            ' Only shapes of type msoChart are counted, so pictures or other shapes on the sheet
            ' do not affect the count.
            cntChart = 0
            If objWs.Shapes.Count > 0 Then
                For i = 1 To objWs.Shapes.Count
                    If objWs.Shapes.Item(i).Type = Office.Core.MsoShapeType.msoChart Then
                        cntChart += 1
                    End If
                Next
            End If
            ' Zero charts or two or more charts add a single False and skip every chart check; And
            ' does not short-circuit, but cntChart = 1 already implies the sheet has shapes.
            If objWs.Shapes.Count > 0 And cntChart = 1 Then
                For j = 1 To objWs.Shapes.Count
                    If objWs.Shapes.Item(j).Type = Office.Core.MsoShapeType.msoChart Then
                        ' The first chart shape found is checked, and Exit For below stops the
                        ' loop after it, so exactly one chart is examined.
                        result.AddResult(objWs.Shapes.Item(j).Visible = True)

                        ' グラフを変数にセット
                        Dim objCt As Chart = CType(objWs.Shapes.Item(j).OLEFormat.Object, ChartObject).Chart

                        '軸の設定
                        Dim objCtVA As Axis = objCt.Axes(XlAxisType.xlValue)
                        Dim objCtCA As Axis = objCt.Axes(XlAxisType.xlCategory)
                        ' Two separate results: the category axis must cross at its maximum and
                        ' must plot in reverse order; either one failing adds its own False.
                        result.AddResult(objCtCA.Crosses = XlAxisCrosses.xlAxisCrossesMaximum)
                        result.AddResult(objCtCA.ReversePlotOrder)

                        'スタイルの設定
                        result.AddResult(CInt(objCt.ChartStyle) = 303)
                        result.AddResult(objCt.HasTitle)
                        result.AddResult(objCt.HasLegend)
                        ' The legend position is read after HasLegend has been recorded, so a
                        ' chart without a legend can raise an error here, which the Catch records
                        ' as False.
                        result.AddResult(objCt.Legend.Position = XlLegendPosition.xlLegendPositionTop)

                        ' データラベルの確認
                        Dim cltSeries As SeriesCollection = objCt.SeriesCollection
                        ' Only the data labels of the first series are examined; other series are
                        ' not checked.
                        Dim objData As DataLabels = cltSeries.Item(1).DataLabels
                        result.AddResult(objData.Position = XlDataLabelPosition.xlLabelPositionCenter)

                        ' HasAxis returns an Object, hence CBool; the primary value axis must be
                        ' hidden while the primary category axis is shown.
                        result.AddResult(Not CBool(objCt.HasAxis(XlAxisType.xlValue, XlAxisGroup.xlPrimary)))
                        result.AddResult(objCt.HasAxis(XlAxisType.xlCategory, XlAxisGroup.xlPrimary))

                        '目盛り線
                        result.AddResult(objCtVA.HasMajorGridlines = False)
                        Exit For
                    End If

                Next
            Else
                result.AddResult(False)
            End If

        Catch ex As Exception
            result.AddResult(False)
        End Try

        '--- 終了

        '--- 終了

        Return result.IsRight
    End Function
End Class


''' <summary>
''' Marks the averages in row 4 of sheet 団体総合: C4 to I4 must each hold an AVERAGE of their own
''' column, with one-decimal formatting, and J4 must not hold an AVERAGE.
''' </summary>
Public Class Q4_02
    Inherits Q4Base
    Protected Overrides Function Mark() As Boolean
        Dim result As clsResult = New clsResult()

        '--- 開始
        Dim sNo As Integer

        Try

            'シートのインデックスを取得する
            sNo = findSheetNumber("団体総合")

            ' Here a sheet counts as found only when the number is above zero; otherwise one False
            ' is added and no cell is read.
            If sNo > 0 Then
                Dim objWb As Microsoft.Office.Interop.Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim objSheet As Microsoft.Office.Interop.Excel._Worksheet = objWb.Sheets(sNo)

                ' Each cell accepts three forms, compared through CompFormula: a structured
                ' reference to the 団体成績 table column, a plain range over rows 9 to 28, or the same
                ' range with row-absolute references. For example, =AVERAGE(C9:C28) in C4 matches
                ' the second form.
                result.AddResult(clsExcelQuest.CompFormula(objSheet.Range("C4").Formula, "=AVERAGE(団体成績[ゆか])") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("C4").Formula, "=AVERAGE(C9:C28)") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("C4").Formula, "=AVERAGE(C$9:C$28)"))
                result.AddResult(clsExcelQuest.CompFormula(objSheet.Range("D4").Formula, "=AVERAGE(団体成績[あん馬])") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("D4").Formula, "=AVERAGE(D9:D28)") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("D4").Formula, "=AVERAGE(D$9:D$28)"))
                result.AddResult(clsExcelQuest.CompFormula(objSheet.Range("E4").Formula, "=AVERAGE(団体成績[つり輪])") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("E4").Formula, "=AVERAGE(E9:E28)") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("E4").Formula, "=AVERAGE(E$9:E$28)"))
                result.AddResult(clsExcelQuest.CompFormula(objSheet.Range("F4").Formula, "=AVERAGE(団体成績[跳馬])") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("F4").Formula, "=AVERAGE(F9:F28)") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("F4").Formula, "=AVERAGE(F$9:F$28)"))
                result.AddResult(clsExcelQuest.CompFormula(objSheet.Range("G4").Formula, "=AVERAGE(団体成績[平行棒])") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("G4").Formula, "=AVERAGE(G9:G28)") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("G4").Formula, "=AVERAGE(G$9:G$28)"))
                result.AddResult(clsExcelQuest.CompFormula(objSheet.Range("H4").Formula, "=AVERAGE(団体成績[鉄棒])") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("H4").Formula, "=AVERAGE(H9:H28)") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("H4").Formula, "=AVERAGE(H$9:H$28)"))
                result.AddResult(clsExcelQuest.CompFormula(objSheet.Range("I4").Formula, "=AVERAGE(団体成績[合計得点])") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("I4").Formula, "=AVERAGE(I9:I28)") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("I4").Formula, "=AVERAGE(I$9:I$28)"))
                ' NumberFormat is read once for the whole range C4:I4, so all seven cells are
                ' expected to share one of the three formats, each showing one decimal place.
                result.AddResult(CStr(objSheet.Range("C4:I4").NumberFormat) = "0.0" Or
                                 CStr(objSheet.Range("C4:I4").NumberFormat) = "0.0_ " Or
                                 CStr(objSheet.Range("C4:I4").NumberFormat) = "0.0_);[Red](0.0)")

                ' J4 lies past the last checked column, and a formula there that begins with
                ' =AVERAGE according to BeginWith counts as a failed check.
                result.AddResult(Not clsOfficeQuest.BeginWith(objSheet.Range("J4").Formula, "=AVERAGE"))

            Else
                result.AddResult(False)
            End If

        Catch ex As Exception
            result.AddResult(False)
        End Try

        '--- 終了

        Return result.IsRight
    End Function

End Class

''' <summary>
''' Marks the zoom of sheet 団体総合 by reading the worksheet XML rather than going through Interop.
''' </summary>
Public Class Q4_03
    Inherits Q4Base
    Protected Overrides Function Mark() As Boolean

        Dim result As clsResult = New clsResult()
        Dim strWk As String = ""

        Try
            Dim sNo As Integer

            sNo = findSheetNumber("団体総合")
            ' A missing sheet returns False at once without adding a result; the Finally block
            ' still runs.
            If sNo <= 0 Then
                Return False
            End If

            '解凍された XML を操作対象とする
            Dim doc As System.Xml.XmlDocument
            doc = New System.Xml.XmlDocument()

            'シート情報ファイル(sheet*.xml)の表示設定を取得する
            strWk = clsExcelQuest.WriteExcelXML(_Excel.App)
            If strWk.Length <= 0 Then
                Return False
            End If
            ' The part is chosen by sheet index, so index 2 reads xl\worksheets\sheet2.xml under
            ' the returned folder.
            doc.LoadXml(My.Computer.FileSystem.ReadAllText(System.IO.Path.Combine(strWk, "xl\worksheets\sheet" & sNo & ".xml")))
            Dim root As System.Xml.XmlElement = doc.DocumentElement
            Dim sheetViews As System.Xml.XmlNodeList = root.GetElementsByTagName("sheetViews")
            Dim zoomFound = False
            ' Each child of the first sheetViews element is tested, and any one with
            ' zoomScaleNormal equal to "70" passes. A child without that attribute makes
            ' Attributes return Nothing, and reading Value then throws into the Catch.
            For x As Integer = 0 To sheetViews.Item(0).ChildNodes.Count - 1
                If sheetViews.Item(0).ChildNodes(x).Attributes("zoomScaleNormal").Value = "70" Then
                    zoomFound = True
                    Exit For
                End If
            Next

            result.AddResult(zoomFound)
        Catch ex As Exception
            result.AddResult(False)
        Finally
            ' The written XML folder is deleted on every path, including the early Return inside
            ' the Try and any exception.
            clsExcelQuest.DeleteExcelXML(strWk)
        End Try

        Return result.IsRight
    End Function

End Class

''' <summary>
''' Marks shape rotation on sheet 個人総合: only the first shape in the Shapes collection is checked,
''' and it must have a rotation of 0.
''' </summary>
Public Class Q4_04
    Inherits Q4Base
    Protected Overrides Function Mark() As Boolean
        Dim result As clsResult = New clsResult()

        '--- 開始
        Dim sNo As Integer

        Try

            'シートのインデックスを取得する
            sNo = findSheetNumber("個人総合")

            If sNo > 0 Then
                Dim objSheet As Microsoft.Office.Interop.Excel._Worksheet = _Excel.App.ActiveWorkbook.Sheets(sNo)

                ' Item(1) is the first shape by index; any other shapes on the sheet are not
                ' checked, and a sheet with no shapes ends in the Catch.
                result.AddResult(objSheet.Shapes.Item(1).Rotation = 0)

            Else
                result.AddResult(False)
            End If

        Catch ex As Exception
            result.AddResult(False)
        End Try

        '--- 終了

        Return result.IsRight
    End Function
End Class

''' <summary>
''' Marks the count formulas in row 5 of sheet 個人総合: E5 to J5 must each count the scores of 12 or
''' more in their own column, and K5 must not hold such a formula.
''' </summary>
Public Class Q4_05
    Inherits Q4Base
    Protected Overrides Function Mark() As Boolean
        Dim result As clsResult = New clsResult()

        '--- 開始
        Dim sNo As Integer

        Try

            'シートのインデックスを取得する
            sNo = findSheetNumber("個人総合")

            If sNo > 0 Then
                Dim objWb As Microsoft.Office.Interop.Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim objSheet As Microsoft.Office.Interop.Excel._Worksheet = objWb.Sheets(sNo)

                ' Nine forms are accepted per cell: a COUNTIF over the 個人成績 table column, or
                ' COUNTIF or COUNTIFS over rows 9 to 108 or 9 to 109, in either relative or
                ' row-absolute form. The doubled quotes in the literals produce ">=12" in the
                ' compared formula, so =COUNTIF(E9:E108,">=12") matches the second form.
                result.AddResult(clsExcelQuest.CompFormula(objSheet.Range("E5").Formula, "=COUNTIF(個人成績[ゆか],"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("E5").Formula, "=COUNTIF(E9:E108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("E5").Formula, "=COUNTIF(E9:E109,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("E5").Formula, "=COUNTIF(E$9:E$108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("E5").Formula, "=COUNTIF(E$9:E$109,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("E5").Formula, "=COUNTIFS(E9:E108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("E5").Formula, "=COUNTIFS(E9:E109,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("E5").Formula, "=COUNTIFS(E$9:E$108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("E5").Formula, "=COUNTIFS(E$9:E$109,"">=12"")"))
                result.AddResult(clsExcelQuest.CompFormula(objSheet.Range("F5").Formula, "=COUNTIF(個人成績[あん馬],"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("F5").Formula, "=COUNTIF(F9:F108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("F5").Formula, "=COUNTIF(F9:F109,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("F5").Formula, "=COUNTIF(F$9:F$108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("F5").Formula, "=COUNTIF(F$9:F$109,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("F5").Formula, "=COUNTIFS(F9:F108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("F5").Formula, "=COUNTIFS(F9:F109,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("F5").Formula, "=COUNTIFS(F$9:F$108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("F5").Formula, "=COUNTIFS(F$9:F$109,"">=12"")"))
                result.AddResult(clsExcelQuest.CompFormula(objSheet.Range("G5").Formula, "=COUNTIF(個人成績[つり輪],"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("G5").Formula, "=COUNTIF(G9:G108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("G5").Formula, "=COUNTIF(G9:G109,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("G5").Formula, "=COUNTIF(G$9:G$108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("G5").Formula, "=COUNTIF(G$9:G$109,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("G5").Formula, "=COUNTIFS(G9:G108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("G5").Formula, "=COUNTIFS(G9:G109,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("G5").Formula, "=COUNTIFS(G$9:G$108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("G5").Formula, "=COUNTIFS(G$9:G$109,"">=12"")"))
                result.AddResult(clsExcelQuest.CompFormula(objSheet.Range("H5").Formula, "=COUNTIF(個人成績[跳馬],"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("H5").Formula, "=COUNTIF(H9:H108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("H5").Formula, "=COUNTIF(H9:H109,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("H5").Formula, "=COUNTIF(H$9:H$108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("H5").Formula, "=COUNTIF(H$9:H$109,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("H5").Formula, "=COUNTIFS(H9:H108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("H5").Formula, "=COUNTIFS(H9:H109,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("H5").Formula, "=COUNTIFS(H$9:H$108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("H5").Formula, "=COUNTIFS(H$9:H$109,"">=12"")"))
                result.AddResult(clsExcelQuest.CompFormula(objSheet.Range("I5").Formula, "=COUNTIF(個人成績[平行棒],"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("I5").Formula, "=COUNTIF(I9:I108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("I5").Formula, "=COUNTIF(I9:I109,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("I5").Formula, "=COUNTIF(I$9:I$108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("I5").Formula, "=COUNTIF(I$9:I$109,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("I5").Formula, "=COUNTIFS(I9:I108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("I5").Formula, "=COUNTIFS(I9:I109,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("I5").Formula, "=COUNTIFS(I$9:I$108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("I5").Formula, "=COUNTIFS(I$9:I$109,"">=12"")"))
                result.AddResult(clsExcelQuest.CompFormula(objSheet.Range("J5").Formula, "=COUNTIF(個人成績[鉄棒],"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("J5").Formula, "=COUNTIF(J9:J108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("J5").Formula, "=COUNTIF(J9:J109,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("J5").Formula, "=COUNTIF(J$9:J$108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("J5").Formula, "=COUNTIF(J$9:J$109,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("J5").Formula, "=COUNTIFS(J9:J108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("J5").Formula, "=COUNTIFS(J9:J109,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("J5").Formula, "=COUNTIFS(J$9:J$108,"">=12"")") Or
                                 clsExcelQuest.CompFormula(objSheet.Range("J5").Formula, "=COUNTIFS(J$9:J$109,"">=12"")"))

                ' K5 lies past the six checked columns E to J, and a formula there that begins
                ' with =COUNTIF according to BeginWith counts as a failed check.
                result.AddResult(Not clsOfficeQuest.BeginWith(objSheet.Range("K5").Formula, "=COUNTIF"))

            Else
                result.AddResult(False)
            End If

        Catch ex As Exception
            result.AddResult(False)
        End Try

        '--- 終了

        Return result.IsRight
    End Function
End Class
