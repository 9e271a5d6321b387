''' <summary>
''' Grades the category labels of the workbook's chart by reading its XML. The workbook is written
''' out as package files, and chart1.xml is queried for the first bar series' category string cache.
''' The extracted files are deleted in Finally, which also runs after the early Return.
''' </summary>
Public Class Q1_44 : Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        Dim clsR As New clsResult
        Dim xmlPath As String = ""
        Try
            Dim xmlNodes As Xml.XmlNodeList
            Dim doc As New Xml.XmlDocument
            Dim nt As Xml.XmlNameTable = doc.NameTable
            Dim ns As New Xml.XmlNamespaceManager(nt)
            clsXml.AddNamespace(ns)

            xmlPath = clsExcelQuest.WriteExcelXML(_Excel.App)
            ' An empty path is treated as a failed export, leaving no XML to inspect.
            If 0 = xmlPath.Length Then Return False

            doc.LoadXml(My.Computer.FileSystem.ReadAllText(IO.Path.Combine(xmlPath, "xl\charts\chart1.xml")))
            xmlNodes = doc.SelectNodes("//c:plotArea/c:barChart/c:ser/c:cat/c:strRef/c:strCache", ns)
            If 0 < xmlNodes.Count Then
                Dim xmlNode As Xml.XmlNode = xmlNodes(0)

                ' In the cache, the first child is the point count and each later child is a point
                ' whose first child holds the label text. Four children therefore means three
                ' categories.
                clsR.AddResult(xmlNode.ChildNodes.Count = 4)

                clsR.AddResult(xmlNode.ChildNodes(1).ChildNodes(0).InnerText = "デッサン")
                clsR.AddResult(xmlNode.ChildNodes(2).ChildNodes(0).InnerText = "絵画")
                clsR.AddResult(xmlNode.ChildNodes(3).ChildNodes(0).InnerText = "写真")
            Else
                clsR.AddResult(False)
            End If
        Catch ex As Exception
            clsR.AddResult(False)
        Finally
            Call clsExcelQuest.DeleteExcelXML(xmlPath)
        End Try
        Return clsR.IsRight
    End Function

End Class
