' Grades a shape's effects by exporting the active workbook's package to a folder and loading its
' first drawing part. It requires a single effect list holding one particular outer shadow, with
' no 3-D, soft-edge, reflection or glow settings. The export folder is removed in Finally, which
' also runs after the early return or an exception.
Imports Microsoft.Office.Interop
Imports System.Xml

Public Class Q4_36
    Inherits Q4Base

    Protected Overrides Function Mark() As Boolean

        Dim result As New clsResult()
        ' Declared outside Try so that the Finally block can pass it to DeleteExcelXML.
        Dim xmlFolder = ""
        Try
            Dim xmlDoc As New XmlDocument
            Dim nt = xmlDoc.NameTable
            Dim nsManager As New XmlNamespaceManager(nt)
            ' The queries below use the xdr and a prefixes, so they rely on the namespaces
            ' registered here.
            clsXml.AddNamespace(nsManager)

            xmlFolder = clsExcelQuest.WriteExcelXML(_Excel.App)

            ' An empty path means nothing was exported; the Finally block still runs on this
            ' return.
            If xmlFolder.Length <= 0 Then Return False

            xmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(
                           System.IO.Path.Combine(xmlFolder, "xl\drawings\drawing1.xml")))

            Dim result1 = False
            ' Any scene3d or sp3d under a shape's properties fails the check, and exactly one
            ' effectLst must exist across the whole drawing.
            If xmlDoc.SelectNodes("//xdr:spPr/a:scene3d", nsManager).Count = 0 And
                xmlDoc.SelectNodes("//xdr:spPr/a:sp3d", nsManager).Count = 0 And
                xmlDoc.SelectNodes("//xdr:spPr/a:effectLst", nsManager).Count = 1 Then
                For Each nd As XmlNode In xmlDoc.SelectNodes("//xdr:spPr/a:effectLst", nsManager)
                    If IsNothing(nd.SelectSingleNode("./a:softEdge", nsManager)) And
                        IsNothing(nd.SelectSingleNode("./a:reflection", nsManager)) And
                        IsNothing(nd.SelectSingleNode("./a:glow", nsManager)) Then
                        Dim resultEX As New clsResult()
                        ' In DrawingML units the expected shadow is a 4 pt blur (50800 EMU), a 3
                        ' pt distance (38100 EMU), a 45 degree direction (2700000
                        ' sixty-thousandths of a degree), top-left alignment, and black at 40%
                        ' alpha.
                        resultEX.AddResult(Not IsNothing(
                                    nd.SelectSingleNode("./a:outerShdw[@blurRad='50800']", nsManager)))
                        resultEX.AddResult(Not IsNothing(
                                    nd.SelectSingleNode("./a:outerShdw[@dist='38100']", nsManager)))
                        resultEX.AddResult(Not IsNothing(
                                    nd.SelectSingleNode("./a:outerShdw[@dir='2700000']", nsManager)))
                        resultEX.AddResult(Not IsNothing(
                                    nd.SelectSingleNode("./a:outerShdw[@algn='tl']", nsManager)))
                        resultEX.AddResult(Not IsNothing(
                                    nd.SelectSingleNode("./a:outerShdw[@rotWithShape='0']", nsManager)))
                        resultEX.AddResult(Not IsNothing(
                                    nd.SelectSingleNode("./a:outerShdw/a:prstClr[@val='black']", nsManager)))
                        resultEX.AddResult(Not IsNothing(
                                    nd.SelectSingleNode("./a:outerShdw/a:prstClr/a:alpha[@val='40000']", nsManager)))

                        If resultEX.IsRight Then
                            result1 = True
                            Exit For
                        End If
                    End If
                Next
            End If
            result.AddResult(result1)



        Catch ex As Exception
            result.AddResult(False)
        Finally
            clsExcelQuest.DeleteExcelXML(xmlFolder)
        End Try

        Return result.IsRight
    End Function
End Class
