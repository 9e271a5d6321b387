' Marks a conditional-formatting task on the 商品一覧 sheet of mogi2-kadai2.xlsx, which is reopened
' from the study folder on the desktop. The first pass exports the workbook's XML parts to a
' folder, checks that a conditionalFormatting element covers exactly G4:G32, and deletes the
' folder in Finally. The second pass runs only while ret.IsRight holds after the first. It reads
' the rule through the Excel object model to check its edges, type, font colour and style, formula
' and operator. The verdict is ret.IsRight over every recorded result.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Public Class Q2_08
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult
        Dim xmlFolder As String = ""
        Dim bookPath As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim fn As String = System.IO.Path.Combine(bookPath, "mogi2-kadai2.xlsx")

        ' The open workbook is closed and the file at fn is reopened, so the checks below read
        ' that copy.
        _App.CloseFile()

        _App.OpenFile(fn)

        Try
            ret.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi2-kadai2.xlsx")

            Dim SheetNum As Integer = findSheetNumber("商品一覧")
            If SheetNum > 0 Then
                Dim xmlDoc As New Xml.XmlDocument
                With xmlDoc
                    Dim nsMgrIdSheet As New Xml.XmlNamespaceManager(.NameTable)
                    Dim bolCondForm As Boolean = False
                    Dim nodes As Xml.XmlNodeList
                    Dim i As Integer
                    clsXml.AddNamespace(nsMgrIdSheet)
                    nsMgrIdSheet.AddNamespace("xl", "http://schemas.openxmlformats.org/spreadsheetml/2006/main")
                    '対象ブックのXmlを全て出力し、読み込む
                    xmlFolder = clsExcelQuest.WriteExcelXML(_Excel.App)
                    ' An empty folder path ends marking with False at once, and the Finally block
                    ' still runs, passing that empty path to DeleteExcelXML.
                    If (xmlFolder.Length > 0) Then
                        ' The part is chosen by sheet index: if 商品一覧 is sheet 2, the code reads
                        ' xl\worksheets\sheet2.xml.
                        xmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(System.IO.Path.Combine(xmlFolder, "xl\worksheets\sheet" & SheetNum & ".xml")))
                        nodes = xmlDoc.SelectNodes("//xl:conditionalFormatting", nsMgrIdSheet)
                        If (nodes.Count > 0) Then
                            '条件付き書式
                            For i = 0 To nodes.Count - 1
                                ' sqref must equal G4:G32 exactly, so a rule over G4:G33, or one
                                ' listing several ranges, does not match. An element without sqref
                                ' makes Value throw, and the Catch records a failure.
                                If (nodes.Item(i).Attributes("sqref").Value = "G4:G32") Then
                                    bolCondForm = True
                                End If
                            Next i
                        End If
                        ret.AddResult(bolCondForm)
                    Else
                        Return False
                    End If
                End With
            Else
                ret.AddResult(False)
            End If

        Catch ex As Exception
            ret.AddResult(False)
        Finally
            clsExcelQuest.DeleteExcelXML(xmlFolder)
        End Try

        Try
            If ret.IsRight Then
                Dim SheetNum As Integer = findSheetNumber("商品一覧")
                If SheetNum > 0 Then
                    With _Excel.App
                        Dim wb As Excel.Workbook = .ActiveWorkbook
                        Dim sh1 As Excel.Worksheet = wb.Sheets(SheetNum)
                        ' A rule on G4 and G32 but none on G3, F4, H32 or G33 means it covers
                        ' G4:G32 without reaching one cell past any edge. And does not
                        ' short-circuit, so all six counts are read.
                        If (sh1.Range("G4").FormatConditions.Count > 0 And sh1.Range("G32").FormatConditions.Count > 0 And
                        sh1.Range("G3").FormatConditions.Count = 0 And sh1.Range("F4").FormatConditions.Count = 0 And
                        sh1.Range("H32").FormatConditions.Count = 0 And sh1.Range("G33").FormatConditions.Count = 0) Then
                            Dim cond As Excel.FormatCondition = sh1.Range("G4:G32").FormatConditions(1)
                            ret.AddResult(cond.Type = Excel.XlFormatConditionType.xlCellValue)
                            ' RGB(192, 0, 0) is 192 + 0*256 + 0*65536 = 192, compared as a Double
                            ' with the condition's font colour.
                            ret.AddResult(CDbl(cond.Font.Color) = RGB(192, 0, 0))
                            ret.AddResult(cond.Font.Italic)
                            ' Formula1 holds the threshold as formula text, so a threshold of 10
                            ' must read =10.
                            ret.AddResult(cond.Formula1 = "=10")
                            ' Operator 6 is xlLess in the Excel enums.
                            ret.AddResult(cond.Operator = 6)
                        Else
                            ret.AddResult(False)
                        End If
                    End With
                Else
                    ret.AddResult(False)
                End If
            End If
        Catch ex As Exception
            ret.AddResult(False)
        End Try
        Return ret.IsRight

    End Function
End Class
