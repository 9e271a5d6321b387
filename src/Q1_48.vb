''' <summary>
''' Grades the chart's title text in the exported drawing XML. drawing1.xml is searched for
''' absolutely anchored graphic frames, and the first frame with a title attribute is compared.
''' bFound stays False when no frame has a title, which fails the check, and the extracted files are
''' removed in Finally.
''' </summary>
Public Class Q1_48 : Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        Dim clsR As New clsResult
        Dim xmlPath As String = ""
        Try


            Dim bFound As Boolean = False

            Dim xmlNodes As Xml.XmlNodeList
            Dim doc As New Xml.XmlDocument
            Dim nt As Xml.XmlNameTable = doc.NameTable
            Dim ns As New Xml.XmlNamespaceManager(nt)
            clsXml.AddNamespace(ns)

            xmlPath = clsExcelQuest.WriteExcelXML(_Excel.App)
            If 0 = xmlPath.Length Then Return False

            'graphicFrame
            doc.LoadXml(My.Computer.FileSystem.ReadAllText(IO.Path.Combine(xmlPath, "xl\drawings\drawing1.xml")))
            xmlNodes = doc.SelectNodes("//xdr:absoluteAnchor/xdr:graphicFrame/xdr:nvGraphicFramePr/xdr:cNvPr", ns)
            If 0 < xmlNodes.Count Then
                For Each xmlNode As Xml.XmlNode In xmlNodes
                    Dim Title As Xml.XmlAttribute = xmlNode.Attributes("title")
                    If Not IsNothing(Title) Then
                        ' StrConv to wide turns half-width characters into full-width ones before
                        ' the comparison, so a title typed with narrow characters still matches.
                        clsR.AddResult(StrConv(Title.Value, VbStrConv.Wide, 0) = "提出状況")
                        bFound = True
                        ' Only the first titled frame is judged; any later frames are ignored.
                        Exit For
                    End If
                Next

            End If
            clsR.AddResult(bFound)
        Catch ex As Exception
            clsR.AddResult(False)
        Finally
            Call clsExcelQuest.DeleteExcelXML(xmlPath)
        End Try
        Return clsR.IsRight
    End Function

End Class
