' Grades the color scale and highlight rules on the 評価ポイント sheet in two phases. The first phase
' exports the workbook with clsExcelQuest.WriteExcelXML, reads that sheet's XML part and checks
' which ranges carry conditionalFormatting blocks. The second phase runs only when clsr.IsRight is
' true after the first. It reads the color scale criteria through Excel interop and reads the
' H4:H25 rule partly from a fresh export. Each export folder is passed to
' clsExcelQuest.DeleteExcelXML in a Finally block, so the second phase has to export again. Any
' exception adds a False result instead of leaving Mark.
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Xml
Imports System.IO

Public Class Q4_20
    Inherits Q4Base

    Protected Overrides Function Mark() As Boolean
        Dim clsr As New clsResult
        ' strTempFolder is declared outside the Try so the Finally block can pass it to
        ' DeleteExcelXML whether the export succeeded or not.
        Dim strTempFolder As String = ""

        Try
            ' A positive sheet number is also used to build the XML part path below, e.g. 2 reads
            ' xl\worksheets\sheet2.xml from the export folder.
            Dim SheetNumber As Integer = findSheetNumber("評価ポイント")
            If SheetNumber > 0 Then
                Dim xdocSheet As New XmlDocument
                ' The manager is built on the document's own NameTable so the xl prefix in
                ' SelectNodes resolves to the SpreadsheetML namespace.
                Dim xmlnm As XmlNamespaceManager = New XmlNamespaceManager(xdocSheet.NameTable)
                Dim ColorScaleFind As Boolean = False

                '名前空間を定義
                clsXml.AddNamespace(xmlnm)
                xmlnm.AddNamespace("xl", "http://schemas.openxmlformats.org/spreadsheetml/2006/main")

                'Xmlファイル作成
                strTempFolder = clsExcelQuest.WriteExcelXML(_Excel.App)
                ' Returning inside the Try still runs the Finally block, which receives the empty
                ' path.
                If strTempFolder.Length <= 0 Then Return False

                '評価ポイントシートを読み込み
                xdocSheet.LoadXml(My.Computer.FileSystem.ReadAllText(Path.Combine(strTempFolder, "xl\worksheets\sheet" & SheetNumber & ".xml")))

                '条件付き書式要素を取得
                Dim CollCondDef As XmlNodeList = xdocSheet.SelectNodes("//xl:conditionalFormatting", xmlnm)

                'カラースケール設定を数える変数
                Dim CondCount As Integer = 0

                If CollCondDef.Count > 0 Then

                    ' One block on F4:G25 passes at once. Otherwise each block on exactly F4:F25,
                    ' G4:G25 or H4:H25 adds one, so separate rules on the three columns reach 3.
                    ' The count is of blocks, not of distinct ranges. A block without an sqref
                    ' attribute throws into the Catch.
                    For no As Integer = 0 To CollCondDef.Count - 1
                        If CollCondDef(no).Attributes("sqref").Value = "F4:G25" Then
                            ColorScaleFind = True
                            Exit For
                        End If
                        If CollCondDef(no).Attributes("sqref").Value = "F4:F25" Then
                            CondCount = CondCount + 1
                        End If
                        If CollCondDef(no).Attributes("sqref").Value = "G4:G25" Then
                            CondCount = CondCount + 1
                        End If
                        If CollCondDef(no).Attributes("sqref").Value = "H4:H25" Then
                            CondCount = CondCount + 1
                        End If
                    Next
                End If
                ' With no conditionalFormatting blocks the flag stays False and the count stays 0,
                ' so one False is added.
                clsr.AddResult(ColorScaleFind Or CondCount = 3)
            Else
                clsr.AddResult(False)
            End If

        Catch ex As Exception
            clsr.AddResult(False)
        Finally
            clsExcelQuest.DeleteExcelXML(strTempFolder)
        End Try

        Try
            ' Skipping this phase after a failed structural check keeps the CType casts below from
            ' meeting rules that are missing or of another type.
            If clsr.IsRight = True Then
                Dim SheetNumber As Integer = findSheetNumber("評価ポイント")
                If SheetNumber > 0 Then
                    Dim xlBook As Excel.Workbook = _Excel.App.ActiveWorkbook
                    Dim xlSheet As Excel._Worksheet = xlBook.Sheets(SheetNumber)
                    Dim ruleF As Excel.ColorScale
                    Dim ruleG As Excel.ColorScale

                    'F4:G25にカラースケール
                    If xlSheet.Range("F4:F25").FormatConditions.Count > 0 Then
                        ' The first FormatCondition of F4:G25 is cast to ColorScale; a failed cast
                        ' or a missing criterion throws, and the Catch adds False.
                        ruleF = CType(xlSheet.Range("F4:G25").FormatConditions(1), Excel.ColorScale)
                        '最小値
                        clsr.AddResult(ruleF.ColorScaleCriteria(1).Type = Excel.XlConditionValueTypes.xlConditionValueLowestValue)
                        '中央値
                        clsr.AddResult(ruleF.ColorScaleCriteria(2).Type = Excel.XlConditionValueTypes.xlConditionValuePercentile)
                        '最大値
                        clsr.AddResult(ruleF.ColorScaleCriteria(3).Type = Excel.XlConditionValueTypes.xlConditionValueHighestValue)
                        '最小値色
                        clsr.AddResult(CDbl(ruleF.ColorScaleCriteria(1).FormatColor.Color) = RGB(248, 105, 107))
                        '中央値色
                        clsr.AddResult(CDbl(ruleF.ColorScaleCriteria(2).FormatColor.Color) = RGB(252, 252, 255))
                        '最大値色
                        clsr.AddResult(CDbl(ruleF.ColorScaleCriteria(3).FormatColor.Color) = RGB(90, 138, 198))
                        '中央値 = 70
                        clsr.AddResult(CInt(ruleF.ColorScaleCriteria(2).Value) = 70)
                    Else
                        ' A range with no conditional format adds a single False instead of the
                        ' seven results.
                        clsr.AddResult(False)
                    End If
                    If xlSheet.Range("G4:G25").FormatConditions.Count > 0 Then
                        ' The same seven checks as for F, read from the first condition of G4:G25.
                        ruleG = CType(xlSheet.Range("G4:G25").FormatConditions(1), Excel.ColorScale)
                        '最小値
                        clsr.AddResult(ruleG.ColorScaleCriteria(1).Type = Excel.XlConditionValueTypes.xlConditionValueLowestValue)
                        '中央値
                        clsr.AddResult(ruleG.ColorScaleCriteria(2).Type = Excel.XlConditionValueTypes.xlConditionValuePercentile)
                        '最大値
                        clsr.AddResult(ruleG.ColorScaleCriteria(3).Type = Excel.XlConditionValueTypes.xlConditionValueHighestValue)
                        '最小値色
                        clsr.AddResult(CDbl(ruleG.ColorScaleCriteria(1).FormatColor.Color) = RGB(248, 105, 107))
                        '中央値色
                        clsr.AddResult(CDbl(ruleG.ColorScaleCriteria(2).FormatColor.Color) = RGB(252, 252, 255))
                        '最大値色
                        clsr.AddResult(CDbl(ruleG.ColorScaleCriteria(3).FormatColor.Color) = RGB(90, 138, 198))
                        '中央値 = 70
                        clsr.AddResult(CInt(ruleG.ColorScaleCriteria(2).Value) = 70)
                    Else
                        clsr.AddResult(False)
                    End If

                    '/* H4:H25 に常に太字、 斜体でないその場合書式を設定する条件を設定している。*/
                    '/* H4:H25 に、平均値より大きい場合書式を設定する条件を設定している。*/
                    Dim AveRule As Excel.AboveAverage
                    ' The type attribute of the first cfRule in the exported XML decides which of
                    ' the two accepted rule forms is checked.
                    If xlSheet.Range("H4:H25").FormatConditions.Count > 0 Then

                        Dim xdocSheet As New XmlDocument

                        'Xmlファイル作成
                        ' Exported again because the first export was already deleted.
                        strTempFolder = clsExcelQuest.WriteExcelXML(_Excel.App)
                        ' This second export replaces the path in strTempFolder, so the Finally
                        ' below deletes this folder.
                        If strTempFolder.Length <= 0 Then Return False

                        '評価ポイントシートを読み込み
                        xdocSheet.LoadXml(My.Computer.FileSystem.ReadAllText(Path.Combine(strTempFolder, "xl\worksheets\sheet" & SheetNumber & ".xml")))

                        Dim xroot As XmlElement = xdocSheet.DocumentElement
                        ' The unprefixed name matches the sheet's default-namespace elements by
                        ' qualified name, so no namespace manager is needed here.
                        Dim xnodelist As XmlNodeList = xroot.GetElementsByTagName("conditionalFormatting")
                        ' Takes the conditionalFormatting block whose sqref is H4:H25. If the node
                        ' is missing, the access below throws and is caught.
                        Dim xnodeConditionalFormatting As XmlNode = Nothing
                        For Each xnode As XmlNode In xnodelist
                            If xnode.Attributes("sqref").Value = "H4:H25" Then
                                xnodeConditionalFormatting = xnode
                                Exit For
                            End If
                        Next
                        ' Only the first cfRule of the block is examined. A type other than
                        ' aboveAverage or cellIs adds no result in this branch.
                        If xnodeConditionalFormatting.FirstChild.Attributes("type").Value = "aboveAverage" Then
                            ' For an aboveAverage rule the font is read back through interop, and
                            ' Font.Bold is added directly as the result.
                            AveRule = CType(xlSheet.Range("H4:H25").FormatConditions(1), Excel.AboveAverage)

                            '/* 常に太字を確認 */
                            clsr.AddResult(AveRule.Font.Bold)
                            '/* 常に斜体でないことを確認 */
                            clsr.AddResult(Not CBool(AveRule.Font.Italic))

                        ElseIf xnodeConditionalFormatting.FirstChild.Attributes("type").Value = "cellIs" Then
                            '参照先とテスト対象がH4:H25と異なっても構わない
                            ' (Range("H4:H25").Name、Range("H4:H25").Address等参照先によって返す文字列が異なり意味のある返す値がなさそうなので)
                            '/* 参照先とテスト対象が異なるが動作に特に影響ない */
                            ' (Microsoft.Office.Interop.Excel.Application.ReferenceStyle = xlR1C1でないのでRow,ColumnでもR1C1でもない)

                            '/* 平均値より大きいことを確認 */
                            clsr.AddResult(xnodeConditionalFormatting.FirstChild.Attributes("operator").Value = "greaterThan")

                            '/* あてはまらない場合に書式設定の条件が"AVERAGE($H$4:$H$25)"であることを確認 */
                            clsr.AddResult(xnodeConditionalFormatting.FirstChild.FirstChild.InnerText = "AVERAGE($H$4:$H$25)")

                        End If
                    Else
                        ' No condition on H4:H25 adds one False for the whole highlight check.
                        clsr.AddResult(False)
                    End If
                Else
                    clsr.AddResult(False)
                End If


            End If

        Catch ex As Exception
            clsr.AddResult(False)
        Finally
            ' When no second export happened, strTempFolder still holds the first export's path,
            ' so that folder is passed again.
            clsExcelQuest.DeleteExcelXML(strTempFolder)
        End Try

        ' The return value is whatever clsr.IsRight reports over the results added in both phases.
        Return clsr.IsRight
    End Function

End Class
