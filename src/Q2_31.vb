' Grades a chart task on the 在庫管理 sheet in two passes. The first pass uses the Excel object model
' to check that the sheet's first shape spans from about cell H3 to about cell N13, and that its
' chart title and legend are set. The second pass exports the workbook's XML and reads the chart
' part directly for the title text, the title and legend placement, text-body settings and plot
' settings. Every check is added to one clsResult, whose IsRight is returned. Any exception along
' the way, including a missing node in the XML walk, adds a failing entry instead.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.IO
Imports System.Xml

Public Class Q2_31
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()

        Dim tempFolder As String = ""
        Try
            Dim num As Integer = Me.findSheetNumber("在庫管理")

            If 0 < num Then
                Dim sheet As Microsoft.Office.Interop.Excel._Worksheet = _Excel.App.ActiveWorkbook.Sheets(num)
                ' Only the first shape on the sheet is examined, and all the chart checks below
                ' assume that this shape holds the chart.
                Dim shape = sheet.Shapes.Item(1)
                ' Each tolerance is half a neighbouring cell's size. If H2 is 18 points tall,
                ' verticalMargin is 9, so the shape's Top passes for any value within H3.Top ± 9.
                ' G13, N14 and O14 set the other three margins the same way.
                Dim verticalMargin As Double = (sheet.Range("H2").Height / 2)
                Dim horizontalMargin As Double = (sheet.Range("G13").Width / 2)
                Dim verticalMargin2 As Double = (sheet.Range("N14").Height / 2)
                Dim horizontalMargin2 As Double = (sheet.Range("O14").Width / 2)
                ' These four checks pin the shape's top-left corner near H3's top-left corner, and
                ' the next four pin its bottom-right corner near N13's bottom-right corner.
                result.AddResult(shape.Top >= sheet.Range("H3").Top - verticalMargin)
                result.AddResult(shape.Top <= sheet.Range("H3").Top + verticalMargin)
                result.AddResult(shape.Left >= sheet.Range("H3").Left - horizontalMargin)
                result.AddResult(shape.Left <= sheet.Range("H3").Left + horizontalMargin)
                result.AddResult(shape.Top + shape.Height >= sheet.Range("N13").Top + sheet.Range("N13").Height - verticalMargin2)
                result.AddResult(shape.Top + shape.Height <= sheet.Range("N13").Top + sheet.Range("N13").Height + verticalMargin2)
                result.AddResult(shape.Left + shape.Width >= sheet.Range("N13").Left + sheet.Range("N13").Width - horizontalMargin2)
                result.AddResult(shape.Left + shape.Width <= sheet.Range("N13").Left + sheet.Range("N13").Width + horizontalMargin2)

                'グラフの確認
                Dim chart As Excel.Chart = shape.Chart
                result.AddResult(chart.ChartTitle.IncludeInLayout = True)
                result.AddResult(chart.Legend.Position = XlLegendPosition.xlLegendPositionBottom)

                '要素の展開
                Dim xmlDoc As New XmlDocument
                xmlDoc.XmlResolver = Nothing
                Dim xmlNameTable As XmlNameTable = xmlDoc.NameTable
                Dim nameSpaceManager As New XmlNamespaceManager(xmlNameTable)

                clsXml.AddNamespace(nameSpaceManager)

                nameSpaceManager.AddNamespace("xl", "http://schemas.openxmlformats.org/spreadsheetml/2006/main")

                ' An empty folder path sends the method straight to Return False, skipping all the
                ' XML checks and the recorded results.
                tempFolder = clsExcelQuest.WriteExcelXML(_Excel.App)
                If tempFolder.Length > 0 Then
                    xmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(System.IO.Path.Combine(tempFolder, "xl\charts\chartEx1.xml")))

                    ' The title node is reached by a fixed FirstChild/NextSibling path, so it
                    ' depends on the exact order of elements in chartEx1.xml. A missing step
                    ' yields Nothing, and the resulting exception is recorded as a failure by the
                    ' Catch.
                    Dim nodeTitle As XmlNode = xmlDoc.FirstChild.NextSibling.FirstChild.NextSibling.FirstChild
                    Dim nodeFont As XmlNode = nodeTitle.FirstChild.FirstChild.FirstChild
                    Dim strTitleValue As String = nodeTitle.InnerText
                    ' Widening with the Japanese locale (1041) lets half-width and full-width
                    ' typing of the title compare equal to the same expected text.
                    strTitleValue = StrConv(strTitleValue, VbStrConv.Wide, 1041)
                    result.AddResult(strTitleValue = "パキラ")
                    result.AddResult(nodeTitle.Attributes("pos").Value = "t")
                    result.AddResult(nodeTitle.Attributes("align").Value = "ctr")
                    result.AddResult(nodeTitle.Attributes("overlay").Value = "0")
                    result.AddResult(nodeFont.Attributes("spcFirstLastPara").Value = "1")
                    result.AddResult(nodeFont.Attributes("vertOverflow").Value = "ellipsis")
                    result.AddResult(nodeFont.Attributes("wrap").Value = "square")
                    ' nodeEntity and nodePlot are found by further fixed paths from the same root,
                    ' so they share the same dependence on element order.
                    Dim nodeEntity As XmlNode = nodeTitle.NextSibling.FirstChild.FirstChild.FirstChild.NextSibling.NextSibling.FirstChild
                    result.AddResult(nodeEntity.Attributes("connectorLines").Value = "1")
                    Dim nodePlot As XmlNode = xmlDoc.FirstChild.NextSibling.FirstChild.NextSibling.FirstChild.NextSibling.FirstChild.NextSibling
                    result.AddResult(nodePlot.FirstChild.Attributes("gapWidth").Value = "0.5")
                    result.AddResult(nodePlot.FirstChild.NextSibling.Attributes("type").Value = "out")


                    ' The legend is taken as the second sibling after the title node.
                    Dim nodeLegend As XmlNode = nodeTitle.NextSibling.NextSibling
                    result.AddResult(nodeLegend.Attributes("pos").Value = "b")
                    result.AddResult(nodeLegend.Attributes("align").Value = "ctr")

                Else
                    Return False
                End If
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function
End Class
