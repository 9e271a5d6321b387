' Marking checks for a series of Excel exercises, one class per exercise, each overriding Mark to
' inspect the workbook open in _Excel.App. Every Mark feeds individual Boolean checks into a
' clsResult and returns its IsRight, and any exception becomes one added False result. Some checks
' read the live object model (fonts, colours, hidden columns, formulas, charts, shape positions).
' Others call clsExcelQuest.WriteExcelXML to get a folder of the workbook's exported XML parts,
' query them with XPath, and delete that folder in a Finally block so it is removed on every exit
' path, including an early Return.
Imports Excel = Microsoft.Office.Interop.Excel


Public Class Q5_32 : Inherits Q5Base

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Two independent phases run in order. The first reads the filter saved in the exported XML.
    ''' The second reads the live sheet's table totals row. A failure in one phase adds False but
    ''' does not stop the other.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim resultAll As New clsResult()
        Dim dstFolder As String = ""
        Try

            Dim sheetIndex As Integer = Me.findSheetNumber("11月")
            Dim xmlDoc As New System.Xml.XmlDocument()
            Dim xmlNameTable As System.Xml.XmlNameTable = xmlDoc.NameTable
            Dim namespaceManager As New System.Xml.XmlNamespaceManager(xmlNameTable)
            ' clsXml registers its prefixes, and "xl" is added here for the SpreadsheetML main
            ' namespace. Without a registered prefix, the XPath queries below would throw instead
            ' of matching.
            clsXml.AddNamespace(namespaceManager)
            namespaceManager.AddNamespace("xl", "http://schemas.openxmlformats.org/spreadsheetml/2006/main")
            dstFolder = clsExcelQuest.WriteExcelXML(_Excel.App)
            If dstFolder.Length > 0 Then

                Dim relativePath As String = Me.GetSheetXmlPath(dstFolder, "11月")
                ' When the filtered range is a table, its autoFilter lives in the table part
                ' rather than in the sheet XML, so the table part is preferred. If neither file
                ' exists, xmlDoc stays empty, both node lists come back empty, and the check
                ' records False.
                If System.IO.File.Exists(System.IO.Path.Combine(dstFolder, "xl\tables\table1.xml")) Then
                    'テーブルだった場合
                    xmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(System.IO.Path.Combine(dstFolder, "xl\tables\table1.xml")))
                ElseIf System.IO.File.Exists(System.IO.Path.Combine(dstFolder, "xl", relativePath)) Then
                    xmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(System.IO.Path.Combine(dstFolder, "xl", relativePath)))
                End If


                Dim filtersNodes As System.Xml.XmlNodeList = xmlDoc.SelectNodes("//xl:autoFilter/xl:filterColumn/xl:filters", namespaceManager)
                Dim filterColumnNodes As System.Xml.XmlNodeList = xmlDoc.SelectNodes("//xl:autoFilter/xl:filterColumn", namespaceManager)

                ' The first filters element is taken as the store filter and the second as the
                ' item filter. With only one filters element, filtersNodes(1) is Nothing, so
                ' reading its ChildNodes throws and the Catch adds False.
                If filtersNodes.Count > 0 Then
                    Dim filterStoreNode As System.Xml.XmlNode = filtersNodes(0)
                    Dim filterItemNode As System.Xml.XmlNode = filtersNodes(1)
                    Dim filterColumnNode As System.Xml.XmlNode = filterColumnNodes(0)

                    ' colId is zero-based in the autoFilter XML, so "2" means the third column of
                    ' the filtered range.
                    resultAll.AddResult(filterColumnNode.Attributes("colId").Value = "2")
                    ' Exactly one filter value must be present. A filter that also lets other
                    ' values through fails here even if it includes the expected one.
                    If filterStoreNode.ChildNodes.Count = 1 Then
                        resultAll.AddResult(filterStoreNode.ChildNodes(0).Attributes("val").Value = "池袋店")
                    Else
                        resultAll.AddResult(False)
                    End If
                    If filterItemNode.ChildNodes.Count = 1 Then
                        resultAll.AddResult(filterItemNode.ChildNodes(0).Attributes("val").Value = "紅茶・ジャムセット")
                    Else
                        resultAll.AddResult(False)
                    End If

                Else
                    resultAll.AddResult(False)
                End If
            Else
                ' No exported folder means nothing can be checked. The Finally block still runs
                ' with the empty path.
                Return False
            End If

        Catch ex As Exception
            'フィルターが実行されていない場合↓
            resultAll.AddResult(False)
        Finally
            clsExcelQuest.DeleteExcelXML(dstFolder)
        End Try

        'フィルターが実行された後にクリアされていないか

        Try
            ' If the sheet is not found, this phase adds nothing at all, so only the first phase's
            ' results count.
            Dim sheetIndex As Integer = Me.findSheetNumber("11月")
            If sheetIndex > 0 Then
                Dim workSheet As Excel._Worksheet = CType(_Excel.App.ActiveWorkbook.Sheets(sheetIndex), Excel._Worksheet)

                ' ListObject is non-Nothing only when A3:I107 lies inside a table. The totals row
                ' must be shown, and both the 数量 and 売上金額 columns must total with Sum.
                If workSheet.Range("A3:I107").ListObject IsNot Nothing Then
                    'リストである
                    resultAll.AddResult(workSheet.Range("A3:I107").ListObject.ShowTotals)
                    resultAll.AddResult(workSheet.Range("A3:I107").ListObject.ListColumns("数量").TotalsCalculation = Microsoft.Office.Interop.Excel.XlTotalsCalculation.xlTotalsCalculationSum)
                    resultAll.AddResult(workSheet.Range("A3:I107").ListObject.ListColumns("売上金額").TotalsCalculation = Microsoft.Office.Interop.Excel.XlTotalsCalculation.xlTotalsCalculationSum)
                Else
                    resultAll.AddResult(False)
                End If

                ' G108 and F108 must not hold formulas starting with "=SUBTOTAL". BeginWith
                ' compares the Formula text, not the displayed value.
                resultAll.AddResult(Not clsOfficeQuest.BeginWith(CStr(workSheet.Range("G108").Formula), "=SUBTOTAL"))
                resultAll.AddResult(Not clsOfficeQuest.BeginWith(CStr(workSheet.Range("F108").Formula), "=SUBTOTAL"))

            End If


        Catch ex As Exception
            resultAll.AddResult(False)
        End Try

        Return resultAll.IsRight
    End Function

End Class

Public Class Q5_33 : Inherits Q5Base

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Checks the title formatting in A1 and the colours of A2 and H1 on the 店舗別 sheet, all against
    ''' exact values.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean


        ' Put your checking code here
        Dim resultAll As New clsResult()
        Dim dstFolder As String = ""
        Try

            Dim sheetIndex As Integer = Me.findSheetNumber("店舗別")
            If sheetIndex > 0 Then

                Dim bk As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim workSheet As Excel._Worksheet = CType(bk.Sheets(sheetIndex), Excel._Worksheet)

                resultAll.AddResult(CBool(workSheet.Range("A1").Font.Bold))
                resultAll.AddResult(CInt(workSheet.Range("A1").Font.Size) = 14)
                ' RGB packs red + green*256 + blue*65536, so RGB(32,55,100) = 32 + 14080 + 6553600
                ' = 6567712. The font colour must equal exactly that number.
                resultAll.AddResult(CDbl(workSheet.Range("A1").Font.Color) = RGB(32, 55, 100))

                ' Colour 0 is black and 16777215 (&HFFFFFF) is white. A2 and H1 must keep black
                ' text on a white fill, so any other colour fails.
                resultAll.AddResult(CDbl(workSheet.Range("A2").Font.Color) = 0)
                resultAll.AddResult(CDbl(workSheet.Range("A2").Interior.Color) = 16777215)

                resultAll.AddResult(CDbl(workSheet.Range("H1").Font.Color) = 0)
                resultAll.AddResult(CDbl(workSheet.Range("H1").Interior.Color) = 16777215)

                ' Text is the displayed string, so the title must appear exactly as given, with no
                ' extra spaces.
                resultAll.AddResult(CStr(workSheet.Range("A1").Text) = "店舗別売上金額")
            Else
                resultAll.AddResult(False)
            End If


        Catch ex As Exception
            resultAll.AddResult(False)
        Finally
            ' dstFolder is never assigned in this method, so DeleteExcelXML always receives the
            ' empty string here.
            clsExcelQuest.DeleteExcelXML(dstFolder)
        End Try

        Return resultAll.IsRight

    End Function

End Class

Public Class Q5_34 : Inherits Q5Base

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Looks up a chart sheet, not a worksheet, and checks its first series, title, chart type and
    ''' orientation.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean


        ' Put your checking code here
        Dim resultAll As New clsResult()
        Try
            Dim sheetIndex As Integer = Me.findChartSheetNumber("店舗別売上金額")
            If sheetIndex > 0 Then
                Dim chart As Excel._Chart
                Dim bk As Excel.Workbook = _Excel.App.ActiveWorkbook
                chart = CType(bk.Sheets(sheetIndex), Excel._Chart)

                ' CompFormula compares the series' SERIES formula with the expected one. This pins
                ' the series name to B4, the categories to C3:F3, the values to C4:F4, and the
                ' plot order to 1.
                resultAll.AddResult(clsExcelQuest.CompFormula(CType(chart.SeriesCollection(1), Excel.Series).Formula, "=SERIES(店舗別!$B$4,店舗別!$C$3:$F$3,店舗別!$C$4:$F$4,1)"))
                resultAll.AddResult(chart.ChartTitle.Text = "店舗別売上金額")
                resultAll.AddResult(chart.ChartType = Microsoft.Office.Interop.Excel.XlChartType.xlBarStacked)
                ' PlotBy must be xlRows, matching the row-wise series range in the formula above.
                resultAll.AddResult(chart.PlotBy = Microsoft.Office.Interop.Excel.XlRowCol.xlRows)
            Else
                resultAll.AddResult(False)
            End If


        Catch ex As Exception
            resultAll.AddResult(False)
        End Try

        Return resultAll.IsRight
    End Function

End Class

Public Class Q5_35 : Inherits Q5Base

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Requires column A of 店舗別 to be hidden and column B to stay visible, so hiding too many
    ''' columns fails.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean

        ' Put your checking code here
        Dim resultAll As New clsResult()
        Try
            Dim sheetIndex As Integer = Me.findSheetNumber("店舗別")
            If sheetIndex > 0 Then

                Dim bk As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim workSheet As Excel._Worksheet = CType(bk.Sheets(sheetIndex), Excel._Worksheet)

                ' Hidden returns a value for the whole column range, and CBool turns it into the
                ' check result.
                resultAll.AddResult(CBool(CType(workSheet.Columns("A"), Excel.Range).Hidden))
                resultAll.AddResult(Not CBool(CType(workSheet.Columns("B"), Excel.Range).Hidden))
            Else
                resultAll.AddResult(False)
            End If


        Catch ex As Exception
            resultAll.AddResult(False)
        End Try

        Return resultAll.IsRight
    End Function

End Class

Public Class Q5_36 : Inherits Q5Base

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Closes the running Excel through CloseOffice before the base opening step. It passes False
    ''' to the base whatever isRestore holds.
    ''' </summary>
    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        'Excelを閉じる
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub

    ''' <summary>
    ''' Requires the CONCATENATE formula only in I10 and checks that its neighbours H10, J10 and I11
    ''' do not start with it. This rejects answers that filled the formula across or down.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean

        ' Put your checking code here
        Dim resultAll As New clsResult()
        Try
            Dim sheetIndex As Integer = Me.findSheetNumber("2014年度7月")
            If sheetIndex > 0 Then
                Dim bk As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim workSheet As Excel._Worksheet = CType(bk.Sheets(sheetIndex), Excel._Worksheet)

                ' The doubled quotes give the literal " " in the expected formula, so C4 and C11
                ' must be joined by a single space.
                resultAll.AddResult(clsExcelQuest.CompFormula(CStr(workSheet.Range("I10").Formula), "=CONCATENATE(C4,"" "",C11)"))
                resultAll.AddResult(Not clsOfficeQuest.BeginWith(CStr(workSheet.Range("H10").Formula), "=CONCATENATE"))
                resultAll.AddResult(Not clsOfficeQuest.BeginWith(CStr(workSheet.Range("J10").Formula), "=CONCATENATE"))
                resultAll.AddResult(Not clsOfficeQuest.BeginWith(CStr(workSheet.Range("I11").Formula), "=CONCATENATE"))

            Else
                resultAll.AddResult(False)
            End If

        Catch ex As Exception
            resultAll.AddResult(False)
        End Try

        Return resultAll.IsRight
    End Function

End Class

Public Class Q5_37 : Inherits Q5Base

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Requires exactly one picture on the sheet, with its top-left corner near the top-left of K3
    ''' and its bottom-right corner near the bottom-right of L10.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean


        ' Put your checking code here
        Dim resultAll As New clsResult()
        Dim dstFolder As String = ""
        Try
            Dim sheetIndex As Integer = Me.findSheetNumber("2014年度7月")

            If sheetIndex > 0 Then
                Dim workSheet As Excel._Worksheet = CType(_Excel.App.ActiveWorkbook.Sheets(sheetIndex), Excel._Worksheet)


                '図の数を数える
                If workSheet.Shapes.Count > 0 Then

                    Dim shapeIndex As Integer = 0
                    Dim pictureCount As Integer = 0

                    ' Shapes are 1-based. shapeIndex ends at the last picture found, which is the
                    ' only picture once pictureCount = 1 holds.
                    For i As Integer = 1 To workSheet.Shapes.Count
                        If workSheet.Shapes.Item(i).Type = Microsoft.Office.Core.MsoShapeType.msoPicture Then
                            shapeIndex = i
                            pictureCount += 1
                        End If
                    Next i


                    'カウントが1:1こだったら
                    If (shapeIndex > 0) And (pictureCount = 1) Then

                        ' The workbook is exported here only after the picture count passes. An
                        ' empty result returns False, and the Finally block still deletes the
                        ' folder.
                        dstFolder = clsExcelQuest.WriteExcelXML(_Excel.App)
                        If dstFolder.Length > 0 Then
                            Dim pictureFilePath As String = ""


                            ' Only the first exported image is looked for, in png, jpeg or jpg
                            ' form. The path found is not used by the position checks that follow.
                            If System.IO.File.Exists(dstFolder & "\xl\media\image1.png") Then
                                pictureFilePath = "xl\media\image1.png"
                            ElseIf System.IO.File.Exists(dstFolder & "\xl\media\image1.jpeg") Then
                                pictureFilePath = "xl\media\image1.jpeg"
                            ElseIf System.IO.File.Exists(dstFolder & "\xl\media\image1.jpg") Then
                                pictureFilePath = "xl\media\image1.jpg"
                            End If


                            '許容範囲としてセルの半分の幅を求める
                            Dim selectRowTotalHeight As Double
                            Dim selectColumnTotalWidth As Double

                            Dim selectRowTotalHeightTo As Double
                            Dim selectColumnTotalWidthTo As Double

                            ' The tolerance is half a cell in each direction. For example, if row
                            ' 2 is 15 pt high, the tolerance is 7.5 pt, and with K3.Top at 30 pt
                            ' the picture's Top must lie between 22.5 and 37.5 pt.
                            selectRowTotalHeight = CDbl(workSheet.Range("K2").Height) / 2
                            selectColumnTotalWidth = CDbl(workSheet.Range("J3").Width) / 2

                            selectRowTotalHeightTo = CDbl(workSheet.Range("L11").Height) / 2
                            selectColumnTotalWidthTo = CDbl(workSheet.Range("M10").Width) / 2

                            Dim currentShape As Excel.Shape = workSheet.Shapes.Item(shapeIndex)

                            ' The edges are compared in points. Top and Left test the start corner
                            ' against K3.
                            resultAll.AddResult((currentShape.Top >= (CDbl(workSheet.Range("K3").Top) - selectRowTotalHeight)))
                            resultAll.AddResult((currentShape.Top <= (CDbl(workSheet.Range("K3").Top) + selectRowTotalHeight)))

                            resultAll.AddResult((currentShape.Left >= (CDbl(workSheet.Range("K3").Left) - selectColumnTotalWidth)))
                            resultAll.AddResult((currentShape.Left <= (CDbl(workSheet.Range("K3").Left) + selectColumnTotalWidth)))

                            ' The bottom and right edges are Top+Height and Left+Width. They are
                            ' compared with L10's Top+Height and Left+Width, using the half-size
                            ' of row 11 and column M as tolerance.
                            resultAll.AddResult((currentShape.Top + currentShape.Height >= (CDbl(workSheet.Range("L10").Top) + CDbl(workSheet.Range("L10").Height) - selectRowTotalHeightTo)))
                            resultAll.AddResult((currentShape.Top + currentShape.Height <= (CDbl(workSheet.Range("L10").Top) + CDbl(workSheet.Range("L10").Height) + selectRowTotalHeightTo)))

                            resultAll.AddResult((currentShape.Left + currentShape.Width >= (CDbl(workSheet.Range("L10").Left) + CDbl(workSheet.Range("L10").Width) - selectColumnTotalWidthTo)))
                            resultAll.AddResult((currentShape.Left + currentShape.Width <= (CDbl(workSheet.Range("L10").Left) + CDbl(workSheet.Range("L10").Width) + selectColumnTotalWidthTo)))

                        Else
                            Return False
                        End If
                    Else
                        resultAll.AddResult(False)
                    End If


                Else
                    resultAll.AddResult(False)
                End If

            Else
                resultAll.AddResult(False)
            End If

        Catch ex As Exception
            resultAll.AddResult(False)
        Finally
            clsExcelQuest.DeleteExcelXML(dstFolder)
        End Try
        Return resultAll.IsRight
    End Function

End Class

Public Class Q5_38 : Inherits Q5Base

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Reads the first drawing part and accepts only a shape whose single effect list holds a soft
    ''' edge of the exact radius, with no 3D or other effects.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean


        ' Put your checking code here
        Dim resultAll As New clsResult()
        Dim dstFolder As String = ""
        Try

            Dim xmlDoc As New System.Xml.XmlDocument()
            Dim xmlNameTable As System.Xml.XmlNameTable = xmlDoc.NameTable
            Dim namespaceManager As New System.Xml.XmlNamespaceManager(xmlNameTable)
            clsXml.AddNamespace(namespaceManager)

            dstFolder = clsExcelQuest.WriteExcelXML(_Excel.App)
            If dstFolder.Length > 0 Then

                ' If drawing1.xml is missing, ReadAllText throws and the Catch records False.
                xmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(System.IO.Path.Combine(dstFolder, "xl\drawings\drawing1.xml")))

                Dim result As Boolean = False

                '-- xdr:spPr         			    図形のプロパティ
                '   -- xdr:sp       		    	図形
                '      -- a:ln         			線の書式
                '          -- a:solidFill      		図に適用された塗りつぶし色
                '   -- xdr:graphicFrame           図形を示すコンテナー
                '      -- mc:AlternateContent 	図形の内容
                '         -- mc:Choices          図の内容
                '             -- a:graphic       DrawingML により定義された图形データ
                '                -- a:xfrm       図形に適用された変形

                'シーンの3D
                '-- xdr:spPr
                '    -- a:scene3d
                '       -- a:camera[@prst='perspectiveFront']

                '-- sp3d
                '-- effectLst

                '図形効果を選択しない場合、個別の要素は存在しない
                If ((xmlDoc.SelectNodes("//xdr:spPr/a:scene3d", namespaceManager).Count = 0) And _
                     (xmlDoc.SelectNodes("//xdr:spPr/a:sp3d", namespaceManager).Count = 0) And _
                     (xmlDoc.SelectNodes("//xdr:spPr/a:effectLst", namespaceManager).Count = 1)) Then

                    For Each xmlNodeEnum As System.Xml.XmlNode In xmlDoc.SelectNodes("//xdr:spPr/a:effectLst", namespaceManager)

                        ' Shadow, reflection and glow must all be absent from the effect list, so
                        ' combining the soft edge with another effect fails.
                        If (IsNothing(xmlNodeEnum.SelectSingleNode("./a:outerShdw", namespaceManager)) And _
                            IsNothing(xmlNodeEnum.SelectSingleNode("./a:reflection", namespaceManager)) And _
                            IsNothing(xmlNodeEnum.SelectSingleNode("./a:glow", namespaceManager))) Then
                            Dim ResultTmp As New clsResult()
                            ' The rad attribute must match the string 63500 exactly. Any other
                            ' radius, or a missing softEdge, leaves result False.
                            ResultTmp.AddResult(Not IsNothing(xmlNodeEnum.SelectSingleNode("./a:softEdge[@rad='63500']", namespaceManager)))

                            If ResultTmp.IsRight Then
                                result = True
                                Exit For
                            End If
                        End If

                    Next xmlNodeEnum
                End If

                ' Only one result is added for the whole drawing, so partial matches count for
                ' nothing.
                resultAll.AddResult(result)
            Else
                Return False
            End If

        Catch ex As Exception
            resultAll.AddResult(False)
        Finally
            clsExcelQuest.DeleteExcelXML(dstFolder)
        End Try
        Return resultAll.IsRight
    End Function

End Class

Public Class Q5_39 : Inherits Q5Base

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Requires exactly one chart on the sheet. That chart must be visible, be a plain line chart,
    ''' plot by columns, use the expected series, and sit with its corners near F12 and the
    ''' bottom-right of L27.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean


        ' Put your checking code here
        Dim resultAll As New clsResult()

        Try
            Dim sheetIndex As Integer = Me.findSheetNumber("2014年度7月")
            If sheetIndex > 0 Then
                Dim workSheet As Excel._Worksheet = CType(_Excel.App.ActiveWorkbook.Sheets(sheetIndex), Excel._Worksheet)

                ' The first pass only counts charts. Other shapes, such as pictures, are ignored,
                ' so they do not affect the count.
                Dim chartCount As Integer = 0
                If workSheet.Shapes.Count > 0 Then
                    For i As Integer = 1 To workSheet.Shapes.Count
                        If workSheet.Shapes.Item(i).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                            chartCount += 1
                        End If
                    Next
                End If

                ' The Shapes.Count > 0 test is already implied by chartCount = 1. With zero or two
                ' or more charts, one False is recorded.
                If (workSheet.Shapes.Count > 0 And chartCount = 1) Then

                    Dim objShape As Excel.Shape = Nothing
                    Dim chart As Excel.Chart
                    For i As Integer = 1 To workSheet.Shapes.Count
                        If workSheet.Shapes.Item(i).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                            ' Visible is a tri-state value. CInt converts it so it can be compared
                            ' with msoTrue.
                            resultAll.AddResult(CInt(workSheet.Shapes.Item(i).Visible) = Microsoft.Office.Core.MsoTriState.msoTrue)
                            chart = CType(workSheet.Shapes.Item(i).OLEFormat.Object, Microsoft.Office.Interop.Excel.ChartObject).Chart
                            resultAll.AddResult(chart.ChartType = Microsoft.Office.Interop.Excel.XlChartType.xlLine)

                            ' If the chart plots by rows, one False is added instead of the series
                            ' and position checks. The loop then runs on but finds no further
                            ' chart.
                            If chart.PlotBy = Microsoft.Office.Interop.Excel.XlRowCol.xlColumns Then
                                resultAll.AddResult(clsExcelQuest.CompFormula(CType(chart.SeriesCollection(1), Excel.Series).Formula, "=SERIES('2014年度7月'!$G$4,'2014年度7月'!$F$5:$F$7,'2014年度7月'!$G$5:$G$7,1)"))
                                Dim selectRowTotalHeight As Double
                                Dim selectColumnTotalWidth As Double

                                Dim selectRowTotalHeightTo As Double
                                Dim selectColumnTotalWidthTo As Double

                                ' The tolerances are half of row 11's height and column E's width
                                ' for the top-left corner, and half of row 28's height and column
                                ' M's width for the bottom-right corner. They follow the same
                                ' pattern as the picture check in Q5_37.
                                selectRowTotalHeight = CDbl(workSheet.Range("F11").Height) / 2
                                selectColumnTotalWidth = CDbl(workSheet.Range("E12").Width) / 2

                                selectRowTotalHeightTo = CDbl(workSheet.Range("L28").Height) / 2
                                selectColumnTotalWidthTo = CDbl(workSheet.Range("M27").Width) / 2

                                objShape = workSheet.Shapes.Item(i)
                                resultAll.AddResult((objShape.Top >= (CDbl(workSheet.Range("F12").Top) - selectRowTotalHeight)))
                                resultAll.AddResult((objShape.Top <= (CDbl(workSheet.Range("F12").Top) + selectRowTotalHeight)))

                                resultAll.AddResult((objShape.Left >= (CDbl(workSheet.Range("F12").Left) - selectColumnTotalWidth)))
                                resultAll.AddResult((objShape.Left <= (CDbl(workSheet.Range("F12").Left) + selectColumnTotalWidth)))

                                ' The far corner is L27's bottom-right, found as Top+Height and
                                ' Left+Width of that cell.
                                resultAll.AddResult((objShape.Top + objShape.Height >= (CDbl(workSheet.Range("L27").Top) + CDbl(workSheet.Range("L27").Height) - selectRowTotalHeightTo)))
                                resultAll.AddResult((objShape.Top + objShape.Height <= (CDbl(workSheet.Range("L27").Top) + CDbl(workSheet.Range("L27").Height) + selectRowTotalHeightTo)))

                                resultAll.AddResult((objShape.Left + objShape.Width >= (CDbl(workSheet.Range("L27").Left) + CDbl(workSheet.Range("L27").Width) - selectColumnTotalWidthTo)))
                                resultAll.AddResult((objShape.Left + objShape.Width <= (CDbl(workSheet.Range("L27").Left) + CDbl(workSheet.Range("L27").Width) + selectColumnTotalWidthTo)))

                                ' The loop stops after the one chart so its results are added only
                                ' once.
                                Exit For
                            Else
                                resultAll.AddResult(False)
                            End If
                        End If

                    Next

                Else
                    resultAll.AddResult(False)
                End If


            Else
                resultAll.AddResult(False)
            End If

        Catch ex As Exception
            resultAll.AddResult(False)
        End Try
        Return resultAll.IsRight

    End Function

End Class

Public Class Q5_40 : Inherits Q5Base

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Every chart on the sheet must be visible and carry the title 販売数推移, and each chart adds two
    ''' results.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean

        ' Put your checking code here
        Dim resultAll As New clsResult()

        Try
            Dim sheetIndex As Integer = Me.findSheetNumber("2014年度7月")
            If sheetIndex > 0 Then
                Dim workSheet As Excel._Worksheet = CType(_Excel.App.ActiveWorkbook.Sheets(sheetIndex), Excel._Worksheet)

                ' Unlike Q5_39, the number of charts is not checked. If the sheet has shapes but
                ' none is a chart, no result is added, and the outcome depends on how clsResult
                ' treats an empty set.
                If workSheet.Shapes.Count > 0 Then
                    Dim chart As Excel.Chart

                    For i As Integer = 1 To workSheet.Shapes.Count

                        If workSheet.Shapes.Item(i).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                            resultAll.AddResult(CInt(workSheet.Shapes.Item(i).Visible) = Microsoft.Office.Core.MsoTriState.msoTrue)
                            chart = CType(workSheet.Shapes.Item(i).OLEFormat.Object, Microsoft.Office.Interop.Excel.ChartObject).Chart
                            ' Excel throws when a chart with no title has its ChartTitle read, and
                            ' the Catch then records False.
                            resultAll.AddResult(chart.ChartTitle.Text = "販売数推移")
                        End If

                    Next

                Else
                    resultAll.AddResult(False)
                End If


            Else
                resultAll.AddResult(False)
            End If
        Catch ex As Exception
            resultAll.AddResult(False)
        End Try
        Return resultAll.IsRight

    End Function

End Class
