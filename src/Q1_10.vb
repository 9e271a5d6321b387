' Checks that the score table in E4:G19 on 課題別得点 was sorted descending on its score column, by
' reading the saved sort state from the workbook's XML. Mark first confirms the E3:G3 headers.
' Only then does clsExcelQuest.WriteExcelXML write out the workbook's XML. Mark loads either the
' table part or the sheet part and queries its sortState through a namespace manager. The Finally
' block passes that folder to DeleteExcelXML whether or not marking succeeded.
Imports Microsoft.Office.Interop
Imports System.Xml

Public Class Q1_10
    Inherits Q1Base
    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Function Mark() As Boolean
        ' Declared outside Try so that the Finally block can pass it to DeleteExcelXML.
        Dim xmlLoc As String = ""
        Dim rs As New clsResult()
        Try
            Dim sheetno = Me.findSheetNumber("課題別得点")
            If sheetno > 0 Then
                Dim wb = _Excel.App.ActiveWorkbook
                Dim ws = CType(wb.Sheets(sheetno), Excel._Worksheet)
                rs.AddResult(CStr(ws.Range("E3").Text) = "課題")
                rs.AddResult(CStr(ws.Range("F3").Text) = "得点")
                rs.AddResult(CStr(ws.Range("G3").Text) = "提出日")
                ' The XML phase runs only when the header checks have passed.
                If rs.IsRight Then
                    Dim xdoc As New XmlDocument
                    Dim lTbl As XmlNameTable = xdoc.NameTable
                    Dim lNamespaceManager = New XmlNamespaceManager(lTbl)
                    clsXml.AddNamespace(lNamespaceManager)
                    ' The xl prefix must map to the SpreadsheetML main namespace, or the XPath
                    ' queries below match nothing.
                    lNamespaceManager.AddNamespace("xl", "http://schemas.openxmlformats.org/spreadsheetml/2006/main")
                    Dim bool_sortstate As Boolean = False
                    xmlLoc = clsExcelQuest.WriteExcelXML(_Excel.App) 'Excel2007 XMLを出力する
                    Dim xlsheetPath As String
                    If xmlLoc.Length > 0 Then
                        'Excelシートと関連のあるXML(sheet1.xmlなど)を読み込む
                        xlsheetPath = GetSheetXmlPath(xmlLoc, "課題別得点") 'Excelシートと関連のある「xl\worksheets\sheetO.xml」のファイル名特定
                        ' table2.xml is tried first, since a sort on a table is stored in the
                        ' table part. Otherwise the sheet part found by GetSheetXmlPath is loaded.
                        ' If neither file exists, xdoc stays empty, the query returns Nothing and
                        ' the final check records False.
                        If IO.File.Exists(IO.Path.Combine(xmlLoc, "xl\tables\table2.xml")) Then
                            'テーブルの場合
                            xdoc.LoadXml((My.Computer.FileSystem.ReadAllText(IO.Path.Combine(xmlLoc, "xl\tables\table2.xml"))))
                        ElseIf IO.File.Exists(IO.Path.Combine(xmlLoc, "xl", xlsheetPath)) Then
                            'テーブルでない場合は「xl\worksheets\sheetO.xml」を読み込む
                            xdoc.LoadXml((My.Computer.FileSystem.ReadAllText(IO.Path.Combine(xmlLoc, "xl", xlsheetPath))))
                        End If
                    End If
                    ' The sortState must cover exactly E4:G19, the data rows without the header.
                    Dim node As System.Xml.XmlNode = xdoc.SelectSingleNode("//xl:sortState[@ref='E4:G19']", lNamespaceManager)
                    If Not IsNothing(node) Then
                        'sortCondition要素の存在チェック
                        Dim sortConditionNodes = node.SelectNodes("//xl:sortCondition", lNamespaceManager)
                        ' Exactly one sort condition is required, so a sort on two or more keys
                        ' fails.
                        If sortConditionNodes.Count = 1 Then
                            Dim ref1 = sortConditionNodes(0).Attributes("ref").Value
                            bool_sortstate = ref1 = "F3:F19" Or ref1 = "F4:F19"
                            ' The key may be a column range or any single cell from F3 to F19. For
                            ' example, ref "F10" matches when i is 10.
                            For i = 3 To 19
                                bool_sortstate = bool_sortstate Or ref1 = "F" & i.ToString
                            Next
                            rs.AddResult(bool_sortstate)
                            ' A condition missing its descending attribute makes Value throw on
                            ' Nothing, which the Catch records as False. Count = 2 allows only ref
                            ' and descending.
                            rs.AddResult(sortConditionNodes(0).Attributes("descending").Value = "1")
                            rs.AddResult(sortConditionNodes(0).Attributes.Count = 2)

                            ' Reset to True so that the check below fails only when no single
                            ' matching condition was found.
                            bool_sortstate = True
                        End If
                    End If
                    rs.AddResult(bool_sortstate)
                End If
            End If
        Catch ex As Exception
            rs.AddResult(False)
        Finally
            ' Runs after both success and failure, so the written XML is removed either way.
            DeleteExcelXML(xmlLoc)
        End Try

        Return rs.IsRight
    End Function

End Class
