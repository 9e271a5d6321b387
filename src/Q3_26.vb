' Checks the print setup of Sheet1 in two independent steps. The page scale is read from
' sheet1.xml in a copy written by clsExcelQuest.WriteExcelXML, then FitToPages and orientation are
' read through the object model. A failure in the first step records False but does not stop the
' second, except that an empty path returns False at once.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Q3_26
    Inherits Q3Base

    Protected Overrides Function Mark() As Boolean

        Dim res As New clsResult
        Dim pathDir = ""
        Dim scaleMatches As Boolean

        Try

            Dim objXmlDoc = New System.Xml.XmlDocument

            scaleMatches = False

            pathDir = clsExcelQuest.WriteExcelXML(_Excel.App)

            If pathDir.Length <= 0 Then Return False
            objXmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(IO.Path.Combine(pathDir, "xl\worksheets\sheet1.xml")))
            Dim objElement = objXmlDoc.DocumentElement
            Dim elementList As System.Xml.XmlNodeList = objElement.GetElementsByTagName("pageSetup")

            ' A missing pageSetup element or scale attribute throws, and the Catch records that as
            ' False. The attribute is compared as the text 95.
            If elementList.Item(0).Attributes("scale").Value = "95" Then
                scaleMatches = True
            Else
                scaleMatches = False
            End If
            res.AddResult(scaleMatches)

        Catch ex As Exception
            res.AddResult(False)
        Finally
            clsExcelQuest.DeleteExcelXML(pathDir)
        End Try

        Try

            Dim targetSheet As Integer
            targetSheet = Me.findSheetNumber("Sheet1")

            If targetSheet > 0 Then

                Dim targetBook As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim targetWorksheet As Excel._Worksheet = targetBook.Sheets(targetSheet)

                Dim targetPageSetter As Excel.PageSetup
                targetPageSetter = targetWorksheet.PageSetup

                ' The sheet must fit on one page both tall and wide, in portrait.
                res.AddResult(targetPageSetter.FitToPagesTall = 1)
                res.AddResult(targetPageSetter.FitToPagesWide = 1)
                res.AddResult(targetPageSetter.Orientation = Excel.XlPageOrientation.xlPortrait)

            Else
                res.AddResult(False)
            End If

        Catch ex As Exception
            res.AddResult(False)
        End Try

        Return res.IsRight

    End Function

End Class
