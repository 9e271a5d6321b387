' Grades a data-bar conditional format on column F of the "2016年" sheet in two passes. First the
' workbook is unpacked to XML, and the sheet's XML is searched for a conditionalFormatting element
' whose range is exactly F6:F47; the extracted files are deleted in Finally. The second pass runs
' only when objResult.IsRight after the first, and reads the rule through interop to check its
' fill, value display, percentages, colors and border, and that neighbouring cells carry no
' conditions.
Imports Excel = Microsoft.Office.Interop.Excel

'条件付き書式の設定
Public Class Q4_29
    Inherits Q4Base

    'Excelファイルを採点する
    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        ' Set to empty before the Try so that the Finally always has a value to pass to
        ' DeleteExcelXML, even when WriteExcelXML throws.
        Dim sheetPath As String = ""

        Try
            Dim bolResult As Boolean = False

            Dim doc As New Xml.XmlDocument
            Dim nt As Xml.XmlNameTable = doc.NameTable
            Dim ns As New Xml.XmlNamespaceManager(nt)
            clsXml.AddNamespace(ns)
            ' Worksheet elements sit in the SpreadsheetML main namespace, so the XPath below needs
            ' the "xl" prefix bound to it to match anything.
            ns.AddNamespace("xl", "http://schemas.openxmlformats.org/spreadsheetml/2006/main")


            'Excelファイルを解凍してXMLの中身を取得する。
            sheetPath = clsExcelQuest.WriteExcelXML(_Excel.App)
            If sheetPath.Length > 0 Then
                ' GetSheetXmlPath maps the sheet name to a path under the extracted "xl" folder;
                ' an empty result leaves bolResult False.
                Dim sn As String = GetSheetXmlPath(sheetPath, "2016年")
                If sn.Length > 0 Then
                    doc.LoadXml(My.Computer.FileSystem.ReadAllText(IO.Path.Combine(sheetPath, "xl", sn)))
                    ' The sqref must equal 'F6:F47' exactly, so a rule over a wider or split range
                    ' does not match.
                    Dim xn As Xml.XmlNode = doc.SelectSingleNode("/xl:worksheet/xl:conditionalFormatting[@sqref='F6:F47']", ns)

                    If Not IsNothing(xn) Then
                        bolResult = True
                    End If
                End If
            End If
            objResult.AddResult(bolResult)

        Catch ex As Exception
            objResult.AddResult(False)

        Finally
            clsExcelQuest.DeleteExcelXML(sheetPath)
        End Try

        Try
            ' This pass is skipped when the XML check has already failed.
            If objResult.IsRight Then
                Dim sn2016 As Integer = findSheetNumber("2016年")
                If sn2016 > 0 Then
                    Dim wbk As Excel.Workbook = _Excel.App.ActiveWorkbook
                    With DirectCast(wbk.Sheets(sn2016), Excel.Worksheet)
                        '2016年のシート
                        If .Range("F6:F47").FormatConditions.Count > 0 Then
                            'データバーの設定を一通り書く
                            Dim dblData As Excel.Databar = DirectCast(.Range("F6:F47").FormatConditions(1), Excel.Databar)

                            objResult.AddResult(dblData.BarFillType = Excel.XlDataBarFillType.xlDataBarFillGradient)
                            objResult.AddResult(dblData.ShowValue = True)
                            objResult.AddResult(dblData.PercentMax = 100)
                            objResult.AddResult(dblData.PercentMin = 0)

                            '色の設定
                            Dim clrBar As Excel.FormatColor = DirectCast(dblData.BarColor, Excel.FormatColor)
                            objResult.AddResult(CInt(clrBar.Color) = 8700771)
                            objResult.AddResult(clrBar.ColorIndex = 50)

                            '色の設定（グラデーション）色は同じっぽい
                            Dim bdr As Excel.DataBarBorder = dblData.BarBorder
                            objResult.AddResult(bdr.Type = Excel.XlDataBarBorderType.xlDataBarBorderSolid)

                            Dim clrBorder As Excel.FormatColor = DirectCast(bdr.Color, Excel.FormatColor)
                            objResult.AddResult(CInt(clrBorder.Color) = 8700771)
                            objResult.AddResult(clrBorder.ColorIndex = 50)
                        Else
                            objResult.AddResult(False)
                        End If

                        '適用範囲のチェック
                        objResult.AddResult(.Range("F5").FormatConditions.Count = 0)
                        objResult.AddResult(.Range("E6").FormatConditions.Count = 0)
                        objResult.AddResult(.Range("G47").FormatConditions.Count = 0)
                        objResult.AddResult(.Range("F48").FormatConditions.Count = 0)
                    End With
                Else
                    objResult.AddResult(False)
                End If
            End If

        Catch ex As Exception
            objResult.AddResult(False)
        End Try


        Return objResult.IsRight

    End Function

End Class
