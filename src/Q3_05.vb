' Grades a conditional-formatting task on the sheet found by findSheetNumber in two passes. The
' first pass saves the workbook as Open XML files through WriteExcelXML and reads that sheet's
' XML. It records whether a rule covers K5:K408 or K5:K411, and notes whether the rule kind is
' above-average or cell-value. The second pass uses Excel interop to confirm the rule covers
' exactly one of those ranges, then checks its settings according to the kind noted in the first
' pass, so the passes must run in this order. The exported files are removed in Finally whether or
' not the first pass succeeds.
Imports Microsoft.Office.Interop

Public Class Q3_05
    Inherits Q3Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Dim path As String = ""
        Dim strType As String = ""
        Try
            Dim i = findSheetNumber("売上")
            If i > 0 Then
                Dim xml As New Xml.XmlDocument
                Dim nt As Xml.XmlNameTable = xml.NameTable
                Dim nsmgr As New Xml.XmlNamespaceManager(nt)
                Dim isKey As Boolean = False

                clsXml.AddNamespace(nsmgr)
                ' SelectNodes below uses the "xl" prefix, so that prefix must be mapped to the
                ' SpreadsheetML main namespace before the query runs.
                nsmgr.AddNamespace("xl", "http://schemas.openxmlformats.org/spreadsheetml/2006/main")

                path = clsExcelQuest.WriteExcelXML(_Excel.App)
                ' An empty path means the export produced nothing, so the method returns False at
                ' once and skips the interop pass; Finally still runs.
                If path.Length <= 0 Then Return False

                ' The file name is built from the sheet index, so sheet index 2, for example, is
                ' read from xl\worksheets\sheet2.xml inside the exported folder.
                xml.LoadXml(My.Computer.FileSystem.ReadAllText(
                            System.IO.Path.Combine(path, "xl\worksheets\sheet" & i & ".xml")))

                Dim nodes As Xml.XmlNodeList = xml.SelectNodes("//xl:conditionalFormatting", nsmgr)

                If nodes.Count > 0 Then
                    For n As Integer = 0 To nodes.Count - 1
                        If nodes.Item(n).Attributes("sqref").Value = "K5:K408" Then
                            isKey = True
                        ElseIf nodes.Item(n).Attributes("sqref").Value = "K5:K411" Then
                            isKey = True
                        End If

                        ' Only the first child rule of each node is inspected, and later nodes
                        ' overwrite strType, so the last node decides the kind. Any other rule
                        ' type leaves the previous value in place.
                        If nodes.Item(n).ChildNodes(0).Attributes("type").Value = "aboveAverage" Then
                            strType = "fa"
                        ElseIf nodes.Item(n).ChildNodes(0).Attributes("type").Value = "cellIs" Then
                            strType = "fc"
                        End If
                    Next
                End If

                result.AddResult(isKey)
            Else
                result.AddResult(False)
            End If

        Catch ex As Exception
            result.AddResult(False)
        Finally
            clsExcelQuest.DeleteExcelXML(path)
        End Try

        '条件付き書式を確認
        Try
            Dim i = findSheetNumber("売上")
            If i > 0 Then
                Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet = CType(book.Sheets(i), Excel._Worksheet)

                ' The range is pinned down by requiring conditions on the first and last data
                ' cells and none on the cells just above, beside or below. For example, K409 must
                ' be unformatted when the rule ends at K408. And does not short-circuit, so every
                ' cell is queried.
                If sheet.Range("K5").FormatConditions.Count > 0 And _
                    sheet.Range("K408").FormatConditions.Count > 0 And _
                    sheet.Range("K4").FormatConditions.Count = 0 And _
                    sheet.Range("J4").FormatConditions.Count = 0 And _
                    sheet.Range("L408").FormatConditions.Count = 0 And _
                    sheet.Range("K409").FormatConditions.Count = 0 Then
                    'K5:K408
                    If strType = "fa" Then
                        Dim item = CType(sheet.Range("K5:K408").FormatConditions(1), Excel.AboveAverage)

                        result.AddResult(item.AboveBelow = Excel.XlAboveBelow.xlAboveAverage)
                        ' RGB(255, 235, 156) evaluates to 255 + 235*256 + 156*65536 = 10284031,
                        ' which is compared with the fill color as a Double.
                        result.AddResult(CDbl(item.Interior.Color) = RGB(255, 235, 156))
                    ElseIf strType = "fc" Then
                        Dim item = CType(sheet.Range("K5:K408").FormatConditions(1), Excel.FormatCondition)

                        ' A cell-value rule must be greater-than, with a threshold that either
                        ' references K2 or averages the same range, in absolute or row-absolute
                        ' form.
                        result.AddResult(item.Type = Excel.XlFormatConditionType.xlCellValue And _
                                item.Operator = Excel.XlFormatConditionOperator.xlGreater And _
                                (item.Formula1 = "=$K$2" Or item.Formula1 = "=K$2" Or item.Formula1 = "=AVERAGE($K$5:$K$408)" Or item.Formula1 = "=AVERAGE(K$5:K$408)"))

                        result.AddResult(CDbl(item.Interior.Color) = RGB(255, 235, 156))
                    Else
                        result.AddResult(False)
                    End If
                ElseIf sheet.Range("K5").FormatConditions.Count > 0 And _
                    sheet.Range("K411").FormatConditions.Count > 0 And _
                    sheet.Range("K4").FormatConditions.Count = 0 And _
                    sheet.Range("J4").FormatConditions.Count = 0 And _
                    sheet.Range("L411").FormatConditions.Count = 0 And _
                    sheet.Range("K412").FormatConditions.Count = 0 Then
                    'K5:K411
                    If strType = "fa" Then
                        ' These are the same checks as the K5:K408 branch, with the range and the
                        ' accepted AVERAGE formulas extended to row 411.
                        Dim item = CType(sheet.Range("K5:K411").FormatConditions(1), Excel.AboveAverage)

                        result.AddResult(item.AboveBelow = Excel.XlAboveBelow.xlAboveAverage)
                        result.AddResult(CDbl(item.Interior.Color) = RGB(255, 235, 156))
                    ElseIf strType = "fc" Then
                        Dim item = CType(sheet.Range("K5:K411").FormatConditions(1), Excel.FormatCondition)

                        result.AddResult(item.Type = Excel.XlFormatConditionType.xlCellValue And _
                                item.Operator = Excel.XlFormatConditionOperator.xlGreater And _
                                (item.Formula1 = "=$K$2" Or item.Formula1 = "=K$2" Or item.Formula1 = "=AVERAGE($K$5:$K$411)" Or item.Formula1 = "=AVERAGE(K$5:K$411)"))

                        result.AddResult(CDbl(item.Interior.Color) = RGB(255, 235, 156))
                    Else
                        result.AddResult(False)
                    End If
                Else
                    result.AddResult(False)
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
