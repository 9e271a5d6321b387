' Checks that the user's quick access toolbar customization contains the Save As command, marked
' visible, using an XML copy written by clsExcelQuest. It loads the customUI part and scans the
' first mso:documentControls element for a child whose idQ is mso:FileSaveAs. Each match, and
' whether one was found, goes into a clsResult.
Imports System.Xml

Public Class Q1_05
    Inherits Q1Base

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult
        Dim tempPath As String = ""

        Try
            Dim xDoc As New Xml.XmlDocument
            Dim tbl As Xml.XmlNameTable = xDoc.NameTable
            Dim xNamespace As New Xml.XmlNamespaceManager(tbl)
            clsXml.AddNamespace(xNamespace)
            Dim nodeList As Xml.XmlNodeList
            Dim xEle As Xml.XmlElement
            ' An empty path means no copy was written; the method then returns False at once, and
            ' Finally still calls DeleteExcelXML with the empty path.
            tempPath = clsExcelQuest.WriteExcelXML(_Excel.App)
            If tempPath.Length > 0 Then
                xDoc.LoadXml(My.Computer.FileSystem.ReadAllText(IO.Path.Combine(tempPath, "userCustomization\customUI.xml")))
                xEle = xDoc.DocumentElement
                '
                ' Checking the customUI.xml part, Save As Command is added to the Quick Access Toolbar
                '
                nodeList = xEle.GetElementsByTagName("mso:documentControls")
                Dim found As Boolean = False
                For i As Integer = 0 To nodeList.Item(0).ChildNodes.Count - 1
                    ' A missing visible attribute on the Save As control throws and counts as a failure. Values
                    ' are compared as exact strings.
                    Dim child As Xml.XmlNode = nodeList.Item(0).ChildNodes(i)
                    ' Child nodes without attributes are skipped by the Nothing checks, and every
                    ' matching child adds its own visibility result.
                    If child.Attributes IsNot Nothing AndAlso child.Attributes("idQ") IsNot Nothing AndAlso child.Attributes("idQ").Value = "mso:FileSaveAs" Then
                        ret.AddResult(child.Attributes("visible").Value = "true")
                        found = True
                    End If
                Next i
                ' Records False when no Save As control was found, so a missing command fails even
                ' though no visibility result was added.
                ret.AddResult(found)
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
