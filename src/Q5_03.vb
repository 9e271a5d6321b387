' Checks a conditional format on column E of "採用状況" in two stages. First it exports the workbook's
' XML and looks for a conditionalFormatting element whose sqref is E5:E55 or E5:E56, deleting the
' extracted folder in Finally. Only if that stage passes does it query Excel directly. Probe cells
' must show that the rule ends at row 55 or 56 without spilling into neighbouring cells, and then
' the first rule's type, colours, formula and operator are compared with fixed values. A failure
' in either stage leaves IsRight false.
Imports System.IO
Imports System.Xml
Imports Microsoft.Office.Interop

Public Class Q5_03 : Inherits Q5Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        ' Declared outside the Try so the Finally can pass it to DeleteExcelXML even when an early
        ' exception skips the export.
        Dim extractFolder As String = ""
        Try
            Dim index As Integer = findSheetNumber("採用状況")
            If index > 0 Then
                Dim document As New XmlDocument
                Dim nametable As XmlNameTable = document.NameTable
                Dim namespaceMng As New XmlNamespaceManager(nametable)
                Dim check As Boolean = False
                ' The worksheet part uses the spreadsheetml main namespace as its default, so it
                ' must be bound to the xl prefix for the XPath below to match anything.
                clsXml.AddNamespace(namespaceMng)
                namespaceMng.AddNamespace("xl", "http://schemas.openxmlformats.org/spreadsheetml/2006/main")
                extractFolder = clsExcelQuest.WriteExcelXML(_Excel.App)
                If extractFolder.Length > 0 Then
                    ' The part is chosen by the sheet's position, e.g. index 2 reads
                    ' xl\worksheets\sheet2.xml.
                    document.LoadXml(My.Computer.FileSystem.ReadAllText(Path.Combine(extractFolder, "xl\worksheets\sheet" & index & ".xml")))
                    Dim nodes As XmlNodeList = document.SelectNodes("//xl:conditionalFormatting", namespaceMng)
                    If nodes.Count > 0 Then
                        For i As Integer = 0 To nodes.Count - 1
                            ' Any one element with a matching range sets check, and elements with
                            ' other ranges are ignored rather than failing; an element without
                            ' sqref throws and is caught as a failure.
                            If nodes(i).Attributes("sqref").Value = "E5:E55" Then
                                check = True
                            ElseIf nodes(i).Attributes("sqref").Value = "E5:E56" Then
                                check = True
                            End If
                        Next
                    End If
                    result.AddResult(check)
                Else
                    ' This return skips the second stage, but the Finally still runs first.
                    Return False
                End If
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        Finally
            clsExcelQuest.DeleteExcelXML(extractFolder)
        End Try

        Try
            ' The second stage runs only after the XML stage passed, so the COM checks never run
            ' on a mark that has already failed.
            If result.IsRight Then
                Dim index As Integer = findSheetNumber("採用状況")
                If index > 0 Then
                    Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                    Dim ws As Excel.Worksheet = CType(book.Sheets(index), Excel.Worksheet)
                    ' The probe cells bracket the range. E5 and E55 must carry rules, while E4
                    ' above, D5 to the left, F55 to the right and E56 below must not. And
                    ' evaluates every operand, so each probe is queried.
                    If ws.Range("E5").FormatConditions.Count > 0 And ws.Range("E55").FormatConditions.Count > 0 _
                        And ws.Range("E4").FormatConditions.Count = 0 And ws.Range("D5").FormatConditions.Count = 0 _
                        And ws.Range("F55").FormatConditions.Count = 0 And ws.Range("E56").FormatConditions.Count = 0 Then
                        Dim fc As Excel.FormatCondition = ws.Range("E5:E55").FormatConditions(1)
                        result.AddResult(fc.Type = Excel.XlFormatConditionType.xlCellValue)
                        ' The COM colour values are converted to Double before being compared with
                        ' the fixed numbers.
                        result.AddResult(CDbl(fc.Interior.Color) = 13551615)
                        result.AddResult(CDbl(fc.Font.Color) = 393372)
                        result.AddResult(fc.Formula1 = "=42638")
                        result.AddResult(fc.Operator = 6)
                    ElseIf ws.Range("E5").FormatConditions.Count > 0 And ws.Range("E56").FormatConditions.Count > 0 _
                        And ws.Range("E4").FormatConditions.Count = 0 And ws.Range("D5").FormatConditions.Count = 0 _
                        And ws.Range("F56").FormatConditions.Count = 0 And ws.Range("E57").FormatConditions.Count = 0 Then
                        ' For the variant that extends to row 56, the same five checks run, and
                        ' the rule is read through E5:E55, which lies inside the extended range.
                        Dim fc As Excel.FormatCondition = ws.Range("E5:E55").FormatConditions(1)
                        result.AddResult(fc.Type = Excel.XlFormatConditionType.xlCellValue)
                        result.AddResult(CDbl(fc.Interior.Color) = 13551615)
                        result.AddResult(CDbl(fc.Font.Color) = 393372)
                        result.AddResult(fc.Formula1 = "=42638")
                        result.AddResult(fc.Operator = 6)
                    Else
                        result.AddResult(False)
                    End If
                Else
                    result.AddResult(False)
                End If
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function
End Class
