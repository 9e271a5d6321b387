Imports System.IO
Imports System.Xml
Imports Microsoft.Office.Interop
Imports MOS2016

''' <summary>
''' Graders driven as the exam screen drives them, with the Excel stand-in in Excel's place: the
''' project workbook is copied into the study folder, Excel is started and opens it, the learner's
''' work is done through the object model, the file is saved, and the task's grader marks it.
''' </summary>
Public Class ExcelGradingTests
    Implements IDisposable

    Private ReadOnly _DocumentsFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName)
    Private ReadOnly _StudyFolder As String = Path.Combine(_DocumentsFolder, clsMos._StudyFolderName)
    Private ReadOnly _MadeDocumentsFolder As Boolean = Not Directory.Exists(_DocumentsFolder)
    Private ReadOnly _Files As New List(Of String)

    Public Sub New()
        Directory.CreateDirectory(_StudyFolder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In _Files
            File.Delete(f)
        Next
        If _MadeDocumentsFolder Then Directory.Delete(_DocumentsFolder, True)
    End Sub

    ''' <summary>
    ''' Copies the project's workbook into the study folder (with any parts the learner's work
    ''' would have put in it), opens it in a newly started Excel, lets learn work on it, saves it
    ''' as the exam screen does, then marks the task.
    ''' </summary>
    Private Function _Grade(examNo As Short, questNo As Short, learn As Action(Of Excel.Workbook), Optional parts As Dictionary(Of String, String) = Nothing, Optional afterSave As Action(Of Excel.Workbook) = Nothing) As clsResult.ResultTypes
        Dim text As New XmlDocument
        text.Load(clsMosBase.GetExamTextFilePath(examNo))
        Dim questXml As XmlNode = clsXml.GetTargetNode(text.DocumentElement, "examItem", "idx", questNo)
        Dim fileName As String = clsMosBase.ExamFileName("x.xlsx", examNo, CShort(questXml.Attributes("project").Value))
        Dim studyFile As String = Path.Combine(_StudyFolder, fileName)
        _Files.Add(studyFile)
        File.Copy(clsMosBase.GetExamImageFilePath(examNo, fileName), studyFile, True)
        If parts IsNot Nothing Then
            Using zip = Ionic.Zip.ZipFile.Read(studyFile)
                For Each part In parts
                    zip.UpdateEntry(part.Key, part.Value)
                Next
                zip.Save()
            End Using
        End If

        Dim window As New clsExcelWindow
        Assert.True(window.OpenOffice(_StudyFolder))
        Try
            Assert.True(window.OpenFile(studyFile))
            learn(window.App.ActiveWorkbook)
            Assert.True(window.SaveFile())
            If afterSave IsNot Nothing Then afterSave(window.App.ActiveWorkbook)

            Dim quest As New clsExamQuest With {.ExamNo = examNo}
            Assert.True(quest.SetQuestXml(questXml, Nothing))
            quest.OfficeResult.Initialize(Nothing, window, _StudyFolder, quest, False, False)
            quest.OfficeResult.SetMark(False)
            Return quest.Result
        Finally
            window.CloseOffice(True)
        End Try
    End Function

    Private Shared Sub _Untouched(book As Excel.Workbook)
    End Sub

    ''' <summary>Q1_01 reopens the saved file and reads its drawing part through WriteExcelXML.</summary>
    <Fact>
    Public Sub Q1_01_ReopensAndReadsTheSavedDrawing()
        Dim texturized As New Dictionary(Of String, String) From {
            {"xl/drawings/drawing1.xml", "<?xml version=""1.0"" encoding=""UTF-8""?><xdr:wsDr xmlns:xdr=""http://schemas.openxmlformats.org/drawingml/2006/spreadsheetDrawing"" xmlns:a14=""http://schemas.microsoft.com/office/drawing/2010/main""><a14:imgLayer><a14:imgEffect><a14:artisticTexturizer/></a14:imgEffect></a14:imgLayer></xdr:wsDr>"}}
        Dim rotate = Sub(book As Excel.Workbook)
                         Dim sheet As Excel.Worksheet = book.Sheets(1)
                         sheet.Shapes.Count = 1
                         sheet.Shapes.Item(1).Rotation = 90
                     End Sub

        Assert.Equal(clsResult.ResultTypes.Right, _Grade(1, 1, rotate, texturized))
        Assert.NotEqual(clsResult.ResultTypes.Right, _Grade(1, 1, AddressOf _Untouched))
    End Sub

    ''' <summary>Q1_18 reads a column's Hidden late-bound and the author through the document properties.</summary>
    <Fact>
    Public Sub Q1_18_HiddenColumn()
        Dim hide = Sub(book As Excel.Workbook)
                       Dim sheet As Excel.Worksheet = book.Sheets(3)
                       sheet.Columns("F").Hidden = True
                   End Sub

        Assert.Equal(clsResult.ResultTypes.Right, _Grade(1, 18, hide))
        Assert.NotEqual(clsResult.ResultTypes.Right, _Grade(1, 18, AddressOf _Untouched))
    End Sub

    ''' <summary>Q2_08 reopens the file, finds the rule's range in the saved sheet part and checks the rule.</summary>
    <Fact>
    Public Sub Q2_08_ConditionalFormat()
        Dim sheetPart As New Dictionary(Of String, String) From {
            {"xl/worksheets/sheet1.xml", "<?xml version=""1.0"" encoding=""UTF-8""?><worksheet xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main""><sheetData/><conditionalFormatting sqref=""G4:G32""><cfRule type=""cellIs"" priority=""1"" operator=""lessThan""><formula>10</formula></cfRule></conditionalFormatting></worksheet>"}}
        Dim format = Sub(book As Excel.Workbook)
                         Dim sheet As Excel.Worksheet = book.Sheets(1)
                         sheet.Range("G4").FormatConditions.Count = 1
                         sheet.Range("G32").FormatConditions.Count = 1
                         sheet.Range("G4:G32").FormatConditions.Count = 1
                         Dim rule As Excel.FormatCondition = sheet.Range("G4:G32").FormatConditions(1)
                         rule.Type = Excel.XlFormatConditionType.xlCellValue
                         rule.Operator = 6
                         rule.Formula1 = "=10"
                         rule.Font.Color = RGB(192, 0, 0)
                         rule.Font.Italic = True
                     End Sub

        Assert.Equal(clsResult.ResultTypes.Right, _Grade(2, 8, format, sheetPart))
        Assert.NotEqual(clsResult.ResultTypes.Right, _Grade(2, 8, AddressOf _Untouched))
    End Sub

    ''' <summary>Q3_24 reads the live workbook, left open by SaveFile, and its cell styles late-bound.</summary>
    <Fact>
    Public Sub Q3_24_CellStyles()
        Dim style = Sub(book As Excel.Workbook)
                        Dim sheet As Excel.Worksheet = book.Sheets(1)
                        sheet.Range("B25:F25").Style = "見出し 2"
                        For Each row In {"B26:F26", "B28:F28", "B30:F30"}
                            sheet.Range(row).Style = "40% - アクセント 3"
                        Next
                        sheet.Range("D32:F34").Style = "集計"
                        For Each row In {"B27:F27", "B29:F29", "B31:F31"}
                            sheet.Range(row).Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
                        Next
                    End Sub

        Assert.Equal(clsResult.ResultTypes.Right, _Grade(3, 24, style))
        Assert.NotEqual(clsResult.ResultTypes.Right, _Grade(3, 24, AddressOf _Untouched))
    End Sub

    ''' <summary>Q1_26 reads each linked cell's formula, not the value that the cell shows.</summary>
    <Fact>
    Public Sub Q1_26_LinkedCells()
        Dim link = Sub(book As Excel.Workbook)
                       Dim sheet As Excel.Worksheet = book.Sheets(2)
                       For row = 6 To 24
                           sheet.Range("C" & row).Formula = "=日次集計!AI" & (row + If(row < 14, 0, If(row < 20, 1, 2)))
                           sheet.Range("C" & row).Value = 1200
                       Next
                   End Sub

        Assert.Equal(clsResult.ResultTypes.Right, _Grade(1, 26, link))
        Assert.NotEqual(clsResult.ResultTypes.Right, _Grade(1, 26, AddressOf _Untouched))
    End Sub

    ''' <summary>Q2_11 takes the ratio column with no fill, which Excel reads as white.</summary>
    <Fact>
    Public Sub Q2_11_RatioColumn()
        Dim ratio = Sub(book As Excel.Workbook)
                        Dim sheet As Excel.Worksheet = book.Sheets(2)
                        For row = 4 To 16
                            sheet.Range("J" & row).Formula = "=H" & row & "/I" & row
                        Next
                        With sheet.Range("J4:J16")
                            .NumberFormat = "0.0%"
                            .Interior.Color = 16777215
                            .Font.Size = 11
                            .Font.Bold = False
                        End With
                        sheet.Range("J17").NumberFormat = "General"
                        sheet.Range("J4:J15").Borders(Excel.XlBordersIndex.xlEdgeTop).Weight = Excel.XlBorderWeight.xlThin
                        sheet.Range("J4:J15").Borders(Excel.XlBordersIndex.xlEdgeTop).Color = 0
                        For Each cell In {"J9", "J15", "J16"}
                            sheet.Range(cell).Borders(Excel.XlBordersIndex.xlEdgeBottom).Weight = Excel.XlBorderWeight.xlMedium
                        Next
                    End Sub

        Assert.Equal(clsResult.ResultTypes.Right, _Grade(2, 11, ratio))
        Assert.NotEqual(clsResult.ResultTypes.Right, _Grade(2, 11, AddressOf _Untouched))
    End Sub

    ''' <summary>Q2_20 takes the callout placed 150 points right and 100 down from the chart's corner.</summary>
    <Fact>
    Public Sub Q2_20_CalloutPlacement()
        Dim callout = Sub(book As Excel.Workbook)
                          Dim sheet As Excel.Worksheet = book.Sheets(1)
                          sheet.ChartObjects.Count = 1
                          Dim chart As Excel.Chart = sheet.ChartObjects(1).Chart
                          chart.Shapes.Count = 1
                          With chart.Shapes.Item(1)
                              .AutoShapeType = Microsoft.Office.Core.MsoAutoShapeType.msoShapeRectangularCallout
                              .TextFrame2.TextRange.Text = "人気第1位"
                              .Left = 150
                              .Top = 100
                              .Width = 200
                              .Height = 40
                          End With
                      End Sub

        Assert.Equal(clsResult.ResultTypes.Right, _Grade(2, 20, callout))
        Assert.NotEqual(clsResult.ResultTypes.Right, _Grade(2, 20, AddressOf _Untouched))
    End Sub

    Private Shared Sub _Table(book As Excel.Workbook)
        Dim sheet As Excel.Worksheet = book.Sheets(1)
        sheet.ListObjects.Count = 1
        Dim table As Excel.ListObject = sheet.ListObjects(1)
        table.TableStyle = "TableStyleMedium4"
        sheet.Range("A3:I107").ListObject = table
    End Sub

    ''' <summary>Q5_30 reopens the file (which has a chart sheet) and reads the table's style late-bound.</summary>
    <Fact>
    Public Sub Q5_30_TableStyle()
        Assert.Equal(clsResult.ResultTypes.Right, _Grade(5, 30, AddressOf _Table))
        Assert.NotEqual(clsResult.ResultTypes.Right, _Grade(5, 30, AddressOf _Untouched))
    End Sub

    ''' <summary>A grader that reopens the file sees only what was saved: work after the save is lost.</summary>
    <Fact>
    Public Sub ReopeningGrader_IgnoresUnsavedWork()
        Assert.NotEqual(clsResult.ResultTypes.Right, _Grade(5, 30, AddressOf _Untouched, afterSave:=AddressOf _Table))
    End Sub

End Class
