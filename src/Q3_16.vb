' Marks a conditional-format task on the 7月 sheet in two passes. The first saves the workbook as
' XML through clsExcelQuest.WriteExcelXML, loads that sheet's part and looks for a
' conditionalFormatting element whose sqref is C5:C35. The exported folder is removed in Finally.
' The second pass runs only when result.IsRight holds after the first. It reads the first format
' condition through interop to check its type, colour, formula and operator, and to check that the
' rule does not spread past the range.
Imports Microsoft.Office.Interop
Imports System.Xml

Public Class Q3_16
    Inherits Q3Base

#Region " Mark "
    protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Dim writePath As String = ""

        Try
            '-----------------------------
            ' 条件付き書式(セル) の確認方法： XML の中に 「条件付書式 sqref"="C5:C35"」の文字が存在しなければならない
            '-----------------------------
            Dim sheetNumber As Integer = Me.findSheetNumber("7月")
            If sheetNumber > 0 Then
                Dim xmlDocument As New XmlDocument
                Dim nt As XmlNameTable = xmlDocument.NameTable
                Dim nsmgr As XmlNamespaceManager = New XmlNamespaceManager(nt)
                Dim foundValue As Boolean = False

                Call clsXml.AddNamespace(nsmgr)
                ' The xl prefix is bound so that the XPath below can reach SpreadsheetML elements,
                ' which sit in this namespace.
                nsmgr.AddNamespace("xl", "http://schemas.openxmlformats.org/spreadsheetml/2006/main")

                writePath = clsExcelQuest.WriteExcelXML(_Excel.App)
                If writePath.Length > 0 Then

                    ' The part name comes from the sheet index, so index 1 reads
                    ' xl\worksheets\sheet1.xml.
                    xmlDocument.LoadXml(My.Computer.FileSystem.ReadAllText(System.IO.Path.Combine(writePath, "xl\worksheets\sheet" & CStr(sheetNumber) & ".xml")))

                    Dim xmlNodeList As XmlNodeList = xmlDocument.SelectNodes("//xl:conditionalFormatting", nsmgr)
                    If xmlNodeList.Count > 0 Then
                        For nodeNumber As Integer = 0 To xmlNodeList.Count - 1
                            ' The match is an exact string, so a rule whose sqref lists several
                            ' ranges, such as "C5:C35 E5:E35", does not count. An element with no
                            ' sqref would throw and land in the catch.
                            If xmlNodeList(nodeNumber).Attributes("sqref").Value = "C5:C35" Then
                                foundValue = True
                            End If
                        Next
                    End If
                    result.AddResult(foundValue)

                Else
                    ' Returning from inside Try still runs the Finally, so cleanup happens on this
                    ' path too.
                    Return False
                End If
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        Finally
            ' This runs on every exit from the Try, and it receives an empty path when the sheet
            ' was not found and no export took place.
            clsExcelQuest.DeleteExcelXML(writePath)
        End Try

        '-----------------------------
        ' 条件設定数が1つの確認を行う
        '-----------------------------
        Try
            If result.IsRight Then
                Dim sheetNumber As Integer = Me.findSheetNumber("7月")
                If sheetNumber > 0 Then
                    With _Excel.App.ActiveWorkbook
                        Dim ws As Excel.Worksheet = CType(.Sheets(sheetNumber), Excel.Worksheet)
                        ' C5 and C35 must have a condition while C4, B5, D35 and C36 have none,
                        ' which pins the rule to the edges of C5:C35. And does not short-circuit
                        ' here, so all six counts are read.
                        If ws.Range("C5").FormatConditions.Count > 0 And ws.Range("C35").FormatConditions.Count > 0 And
                           ws.Range("C4").FormatConditions.Count = 0 And ws.Range("B5").FormatConditions.Count = 0 And
                           ws.Range("D35").FormatConditions.Count = 0 And ws.Range("C36").FormatConditions.Count = 0 Then

                            ' If the first condition is not a plain FormatCondition, the cast
                            ' throws and the catch records False.
                            With CType(ws.Range("C5:C35").FormatConditions(1), Excel.FormatCondition)
                                result.AddResult(.Type = Excel.XlFormatConditionType.xlCellValue)
                                ' RGB(198, 89, 17) packs red + green*256 + blue*65536, which gives
                                ' 1137094 to compare against Font.Color.
                                result.AddResult(.Font.Color = RGB(198, 89, 17))
                                result.AddResult(.Formula1 = "=30")
                                ' Together with Formula1 "=30", this accepts a rule that colours
                                ' values of 30 or more.
                                result.AddResult(.Operator = Excel.XlFormatConditionOperator.xlGreaterEqual)
                            End With

                        Else
                            result.AddResult(False)
                        End If
                    End With
                Else
                    result.AddResult(False)
                End If
            End If

        Catch ex As Exception
            result.AddResult(False)
        End Try
        Return result.IsRight
    End Function
#End Region
End Class
