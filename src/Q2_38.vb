' Checks the title attribute of the first chart frame drawn on the 優勝回数 sheet. It exports the
' workbook's XML to a temporary folder and reads xl\drawings\drawing1.xml. The attribute is
' widened with StrConv before it is compared with 優勝回数, so half-width input still matches. The
' Finally block deletes the temporary folder on every exit, including the early Return False and
' any exception.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.IO
Imports System.Xml

Public Class Q2_38
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()

        Dim tempFolder As String = ""
        Try
            '要素の存在チェック
            Dim num As Integer = Me.findSheetNumber("優勝回数")
            If 0 < num Then
                '要素の展開
                Dim xmlDoc As New XmlDocument
                xmlDoc.XmlResolver = Nothing
                Dim xmlNameTable As XmlNameTable = xmlDoc.NameTable
                Dim nameSpaceManager As New XmlNamespaceManager(xmlNameTable)

                Dim nodeList As XmlNodeList
                ' The xdr prefix in the XPath below must be registered on this manager. Otherwise
                ' SelectNodes raises an exception, which the Catch records as a failure.
                clsXml.AddNamespace(nameSpaceManager)

                tempFolder = clsExcelQuest.WriteExcelXML(_Excel.App)
                If tempFolder.Length > 0 Then
                    xmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(System.IO.Path.Combine(tempFolder, "xl\drawings\drawing1.xml")))

                    ' twoCellAnchorの先頭にある属性
                    nodeList = xmlDoc.SelectNodes("//xdr:twoCellAnchor/xdr:graphicFrame/xdr:nvGraphicFramePr", nameSpaceManager)
                    If 0 < nodeList.Count Then
                        Dim node As XmlNode = nodeList(0)
                        If 1 < node.ChildNodes.Count Then
                            ' More than two attributes on the first child is taken to mean a title
                            ' may be set. If some other attribute raises the count and title is
                            ' absent, Attributes("title") is Nothing and the Catch records the
                            ' failure.
                            If 2 < node.ChildNodes(0).Attributes.Count Then
                                'タイトル
                                result.AddResult(StrConv(node.ChildNodes(0).Attributes("title").Value, VbStrConv.Wide, 0) = "優勝回数")
                            Else
                                result.AddResult(False)
                            End If
                        Else
                            result.AddResult(False)
                        End If
                    Else
                        result.AddResult(False)
                    End If
                Else
                    Return False
                End If
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        Finally
            clsExcelQuest.DeleteExcelXML(tempFolder)
        End Try
        Return result.IsRight
    End Function
End Class
