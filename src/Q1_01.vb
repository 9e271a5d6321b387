' Marks a task on the workbook in the study folder on the desktop. It reopens that workbook, then
' checks the workbook's name and the rotation of the first shape on Sheet1. It also checks the
' picture effect stored in the first drawing part, read from an XML copy of the workbook that
' clsExcelQuest writes. Each check goes into a clsResult whose IsRight is returned, and Finally
' removes the temporary XML copy even after the early Return.
Imports System.Xml
Imports Microsoft.Office.Interop

Public Class Q1_01
    Inherits Q1Base

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult
        Dim dirPath As String
        Dim filePath As String
        Dim tempPath As String = ""

        'Get the path of the workbook
        dirPath = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        filePath = IO.Path.Combine(dirPath, "mogi1-kadai1.xlsx")
        ' Any open workbook is closed first so the checks run against the copy on disk; OpenFile's
        ' result is not tested, so a missing file reaches the Catch as a failed check.
        _App.CloseFile()
        _App.OpenFile(filePath)

        Try
            '
            ' Check the filename
            '
            ret.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi1-kadai1.xlsx")

            Dim sheetNumber As Integer = findSheetNumber("Sheet1")

            If sheetNumber > 0 Then
                '
                ' Checking the rotation of the shape
                '
                Dim objWorksheet As Excel._Worksheet = _Excel.App.ActiveWorkbook.Sheets(sheetNumber)
                ' Shapes.Item(1) is the first shape on the sheet; with no shapes it throws and the
                ' Catch records a failure.
                ret.AddResult(objWorksheet.Shapes.Item(1).Rotation = 90)
            Else
                ret.AddResult(False)
            End If

            Dim xDoc As New Xml.XmlDocument
            Dim tbl As Xml.XmlNameTable = xDoc.NameTable
            Dim xNamespace As New Xml.XmlNamespaceManager(tbl)
            clsXml.AddNamespace(xNamespace)
            Dim nodeList As Xml.XmlNodeList
            Dim xEle As Xml.XmlElement
            tempPath = clsExcelQuest.WriteExcelXML(_Excel.App)
            If tempPath.Length > 0 Then
                xDoc.LoadXml(My.Computer.FileSystem.ReadAllText(IO.Path.Combine(tempPath, "xl\drawings\drawing1.xml")))
                xEle = xDoc.DocumentElement
                '
                ' <a14:imgEffectでArtistic effects --> Texturizerになっているか確認
                '
                nodeList = xEle.GetElementsByTagName("a14:imgEffect")
                ' The same exact-string comparison of the first a14:imgEffect element's inner XML
                ' is recorded on each pass; with no such element, Item(0) is Nothing and the
                ' exception is recorded as a failure.
                For i As Integer = 0 To nodeList.Item(0).ChildNodes.Count
                    ret.AddResult(nodeList.Item(0).InnerXml = "<a14:artisticTexturizer xmlns:a14=""http://schemas.microsoft.com/office/drawing/2010/main"" />")
                Next i
            Else
                Return False
            End If
        Catch ex As Exception
            ret.AddResult(False)
        Finally
            clsExcelQuest.DeleteExcelXML(tempPath)
        End Try

        Return ret.IsRight

    End Function
End Class
