' Marks a sheet naming and copying task in two passes. The first exports the workbook to XML and
' reads xl\workbook.xml. It adds one result per sheet entry, based on whether that sheet's name
' starts with a digit, and deletes the export in Finally. The second pass needs exactly two sheets
' with 8月 after 7月. It then checks through interop that the 8月 sheet shows days in B5:B35, has C:E
' empty and has nothing in B36:B100.
Imports Microsoft.Office.Interop
Imports System.Xml

Public Class Q3_18
    Inherits Q3Base

#Region " Mark "
    protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Dim writePath As String = ""

        '-----------------------------
        ' 全てのシートのタイトルが数字で始まっているかを確認する
        '-----------------------------
        Try
            Dim xmlDocument As New XmlDocument
            Dim nt As XmlNameTable = xmlDocument.NameTable
            Dim nsmgr As XmlNamespaceManager = New XmlNamespaceManager(nt)
            Call clsXml.AddNamespace(nsmgr)

            Dim foundValue As Boolean = False
            writePath = clsExcelQuest.WriteExcelXML(_Excel.App)
            If writePath.Length > 0 Then
                xmlDocument.LoadXml(My.Computer.FileSystem.ReadAllText(System.IO.Path.Combine(writePath, "xl\workbook.xml")))

                Dim xmlNodeList As XmlNodeList
                Dim xmlElement As XmlElement = xmlDocument.DocumentElement
                xmlNodeList = xmlElement.GetElementsByTagName("sheets")

                ' Only the first sheets element is read; if it is absent, Item(0) is Nothing and
                ' the catch records False.
                For i As Integer = 0 To xmlNodeList.Item(0).ChildNodes.Count - 1

                    ' Like "[0-9]" tests a single character, so 7月 passes on "7" while Sheet1
                    ' fails on "S".
                    If xmlNodeList.Item(0).ChildNodes.Item(i).Attributes("name").Value.Substring(0, 1) Like "[0-9]" Then
                        foundValue = True
                    Else
                        foundValue = False
                    End If
                    result.AddResult(foundValue)

                Next i
            Else
                ' The Finally below still runs on this early return.
                Return False
            End If

        Catch ex As Exception
            result.AddResult(False)
        Finally
            clsExcelQuest.DeleteExcelXML(writePath)
        End Try

        '-----------------------------
        ' シートの移動確認
        '-----------------------------
        Try
            result.AddResult(_Excel.App.ActiveWorkbook.Sheets.Count = 2)
            ' The sheet-count result was just added, so the rest is skipped whenever that count or
            ' any name check failed.
            If result.IsRight Then
                Dim sheetNumber_7 As Integer = findSheetNumber("7月")
                Dim sheetNumber_8 As Integer = findSheetNumber("8月")

                result.AddResult(sheetNumber_7 > 0 And sheetNumber_8 > sheetNumber_7)

                With _Excel.App.ActiveWorkbook
                    ' If 8月 is missing, its index is not positive, and indexing Sheets with it
                    ' throws into the catch.
                    Dim ws As Excel.Worksheet = CType(.Sheets(sheetNumber_8), Excel.Worksheet)

                    For X As Integer = 5 To 35
                        ' Text is the displayed value, so the number format matters. The day is X
                        ' - 4, so row 5 expects day 1 and row 35 expects day 31.
                        result.AddResult(ws.Range("B" & CStr(X)).Text = "2016/8/" & CStr(X - 4))
                        result.AddResult(ws.Range("C" & CStr(X)).Text = "")
                        result.AddResult(ws.Range("D" & CStr(X)).Text = "")
                        result.AddResult(ws.Range("E" & CStr(X)).Text = "")
                    Next X

                    ' Rows 36 to 100 of column B must be blank, so no extra dates may run past the
                    ' month.
                    For X As Integer = 36 To 100
                        result.AddResult(ws.Range("B" & CStr(X)).Text = "")
                    Next X

                End With
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try
        Return result.IsRight
    End Function
#End Region
End Class
