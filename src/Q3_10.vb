''' <summary>
''' Checks the chart's category labels by exporting the active workbook to an unpacked folder with
''' clsExcelQuest.WriteExcelXML, then querying xl\charts\chart1.xml with the namespaces clsXml
''' registers. The outer Finally deletes the exported folder on every exit, including the early
''' Return False.
''' </summary>
Public Class Q3_10
    Inherits Q3Base

    Protected Overrides Function Mark() As Boolean
        Dim result As clsResult = New clsResult
        Dim path As String = ""

        Try
            Dim xmlDoc As Xml.XmlDocument
            Dim XmlNodeRep As Xml.XmlNode
            Dim nm As Xml.XmlNamespaceManager
            Dim nt As Xml.XmlNameTable
            Dim nodes As Xml.XmlNodeList

            Try
                xmlDoc = New Xml.XmlDocument
                nt = xmlDoc.NameTable
                nm = New Xml.XmlNamespaceManager(nt)
                clsXml.AddNamespace(nm)
                path = clsExcelQuest.WriteExcelXML(_Excel.App)
                If path.Length <= 0 Then Return False
                xmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(IO.Path.Combine(path, "xl\charts\chart1.xml")))

                ' Selects the string cache holding the category names of a bar-chart series; only
                ' the first match is read.
                nodes = xmlDoc.SelectNodes("//c:plotArea/c:barChart/c:ser/c:cat/c:strRef/c:strCache", nm)
                If nodes.Count > 0 Then

                    XmlNodeRep = nodes.Item(0)
                    ' In chart markup a strCache holds a ptCount element followed by one pt
                    ' element per category, so 7 children means six categories. Child 0 is the
                    ' count and goes unchecked; each pt's first child carries the label text.
                    result.AddResult(XmlNodeRep.ChildNodes.Count = 7)
                    result.AddResult(XmlNodeRep.ChildNodes.Item(1).ChildNodes.Item(0).InnerText = "福岡")
                    result.AddResult(XmlNodeRep.ChildNodes.Item(2).ChildNodes.Item(0).InnerText = "広島")
                    result.AddResult(XmlNodeRep.ChildNodes.Item(3).ChildNodes.Item(0).InnerText = "大阪")
                    result.AddResult(XmlNodeRep.ChildNodes.Item(4).ChildNodes.Item(0).InnerText = "名古屋")
                    result.AddResult(XmlNodeRep.ChildNodes.Item(5).ChildNodes.Item(0).InnerText = "東京")
                    result.AddResult(XmlNodeRep.ChildNodes.Item(6).ChildNodes.Item(0).InnerText = "北海道")
                Else
                    result.AddResult(False)
                End If

            Catch ex As Exception
                result.AddResult(False)
            End Try

        Finally
            clsExcelQuest.DeleteExcelXML(path)
        End Try

        Return result.IsRight
    End Function
End Class
