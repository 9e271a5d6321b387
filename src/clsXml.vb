' Shared helpers load or create an XML file, find its top-level element named "root", and look up
' child elements by attribute through XPath. LoadXml is the only member that touches the disk. Its
' document feeds GetRootNode, whose node serves as the parent for GetTargetNode. LoadXml and
' GetRootNode write exceptions to the console and return Nothing instead of throwing.
Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Schema

Public Class clsXml

    ''' <summary>
    ''' 入力されたXMLファイルをXML文書オブジェクトでロードします。
    ''' </summary>
    ''' <param name="xmlFileName">XMLファイル名称</param>
    ''' <returns>XML文書オブジェクト</returns>
    Public Shared Function LoadXml(ByVal xmlFileName As String, _
                                   ByVal isMakeFile As Boolean) As System.Xml.XmlDocument

        Dim xmlDocument As System.Xml.XmlDocument = Nothing

        Try

            If System.IO.File.Exists(xmlFileName) = True Then
                'XMLファイルが見つかった場合、ロード
                xmlDocument = New System.Xml.XmlDocument
                ' With no resolver, external resources such as DTDs referenced by the file are not
                ' fetched during Load.
                xmlDocument.XmlResolver = Nothing
                xmlDocument.Load(xmlFileName)
            ElseIf isMakeFile = True Then
                'XMLファイルが未検出でisMakeFileがTrueの場合、xmlファイル作成

                xmlDocument = New System.Xml.XmlDocument
                ' A new file begins with an empty root element so that GetRootNode finds it; when
                ' the file is missing and isMakeFile is False, the result is Nothing.
                xmlDocument.LoadXml("<?xml version=""1.0"" encoding=""shift_jis""?><root></root>")
                xmlDocument.Save(xmlFileName)

            End If

        Catch ex As Exception
            ' Covers both parse and save failures; callers see only Nothing.
            Console.WriteLine(ex.Message)
            xmlDocument = Nothing
        End Try

        Return xmlDocument

    End Function

    '----------------------------------------------------------------------
    'ここから全ての関数はファイルがあろうが無かろうが書込まない読込むだけ
    '-----------------------------------------------------------------------
    ''' <summary>
    ''' XMLデータからXMLルートノードオブジェクトを取得します。
    ''' </summary>
    ''' <param name="xmlDocument">XML文書オブジェクト</param>
    ''' <returns>XMLルートノード</returns>
    Public Shared Function GetRootNode(ByVal xmlDocument As System.Xml.XmlDocument) As System.Xml.XmlNode

        GetRootNode = Nothing

        Try

            If IsNothing(xmlDocument) = False Then

                'XMLデータがある場合
                'ルートノードを取得する

                For childNodeIndex As Integer = 0 To xmlDocument.ChildNodes.Count - 1

                    ' Only top-level nodes are checked and the loop does not stop, so among
                    ' several matches the last wins, and a document element with another name
                    ' gives Nothing.
                    If xmlDocument.ChildNodes.Item(childNodeIndex).Name = "root" Then
                        'ルートノードが見つかった場合
                        GetRootNode = xmlDocument.ChildNodes.Item(childNodeIndex)
                    End If

                Next

            End If

        Catch ex As Exception
            Console.WriteLine(ex.Message)
            GetRootNode = Nothing
        End Try

    End Function

    ''' <summary>
    ''' 入力されたXMLルートノードの単一ノードオブジェクトを取得します。
    ''' </summary>
    ''' <param name="parentNode">親XMLノード</param>
    ''' <param name="name">対象ノード名称</param>
    ''' <param name="attributeName">属性項目名称</param>
    ''' <param name="attributeValue">属性値</param>
    ''' <returns>XMLノード</returns>
    Public Shared Function GetTargetNode(ByVal parentNode As System.Xml.XmlNode, _
                                         ByVal name As String, _
                                         ByVal attributeName As String, _
                                         ByVal attributeValue As String) As System.Xml.XmlNode

        ' The arguments go into the expression verbatim; "item", "id" and "3" give
        ' ./item[@id='3'], which returns the first direct child that matches. An apostrophe in
        ' attributeValue makes the expression invalid, and SelectSingleNode then throws.
        Return parentNode.SelectSingleNode(String.Format("./{0}[@{1}='{2}']", name, attributeName, attributeValue))

    End Function

    ''' <summary>
    ''' 名前空間マネージャーに名前空間一覧を追加します。
    ''' </summary>
    ''' <param name="namespaceManager">名前空間マネージャー</param>
    Public Shared Sub AddNamespace(ByRef namespaceManager As XmlNamespaceManager)

        For Each value As String() In clsMos.XmlNamespaceList
            ' In each entry, element 0 is the prefix and element 1 is the namespace URI.
            namespaceManager.AddNamespace(value(0), value(1))
        Next

    End Sub

End Class
