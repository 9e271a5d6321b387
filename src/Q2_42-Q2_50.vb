Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.IO
''' <summary>
''' Passes only when column A of 大会記録 is exactly 14.0 wide and column B is not, so setting 14 on
''' both columns, or on the whole sheet, fails.
''' </summary>
Public Class Q2_42
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim clsRet As New clsResult

        Try
            ' Only a positive number is treated as a found sheet; anything else records a single
            ' False and the checks are skipped.
            Dim sheetNum As Integer = findSheetNumber("大会記録")
            If sheetNum > 0 Then
                Dim _sheet1 As Excel._Worksheet = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNum), Excel._Worksheet)
                clsRet.AddResult(_sheet1.Range("A:A").ColumnWidth = 14.0)
                clsRet.AddResult(_sheet1.Range("B:B").ColumnWidth <> 14.0)

            Else
                clsRet.AddResult(False)
            End If
        Catch ex As Exception
            ' A COM or cast error during inspection becomes a failed result rather than an
            ' exception thrown out of Mark.
            clsRet.AddResult(False)
        End Try
        Return clsRet.IsRight
    End Function
End Class
''' <summary>
''' Expects a MIN formula in B3 of 大会記録 over column C of 歴代優勝者, and no MIN formula in the four cells
''' around B3.
''' </summary>
Public Class Q2_43
    Inherits Q2Base

    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        ' Office is closed first, then the base BeforeOpen runs with isRestore forced to False
        ' whatever the caller passed; the base step then calls Escape(True).
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub
    Protected Overrides Function Mark() As Boolean
        Dim clsRet As New clsResult

        Try

            Dim sheetNum As Integer = findSheetNumber("大会記録")
            If sheetNum > 0 Then
                Dim _book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim _sheet1 As Excel._Worksheet = CType(_book.Sheets(sheetNum), Excel._Worksheet)
                Dim sheetNum2 As Integer = findSheetNumber("歴代優勝者")
                Dim _sheet2 As Excel._Worksheet = CType(_book.Sheets(sheetNum2), Excel._Worksheet)
                ' The expected range grows by one row when A35 of 歴代優勝者 shows any text: an empty
                ' A35 expects C4:C34, a filled one C4:C35. Text is the displayed value, so a cell
                ' formatted to show nothing counts as empty.
                If _sheet2.Range("A35").Text = "" Then
                    ' CompFormula decides whether the cell's stored formula, read in A1 form
                    ' through Range.Formula, matches the expected text.
                    clsRet.AddResult(clsExcelQuest.CompFormula(_sheet1.Range("B3").Formula, "=MIN(歴代優勝者!C4:C34)"))
                Else
                    clsRet.AddResult(clsExcelQuest.CompFormula(_sheet1.Range("B3").Formula, "=MIN(歴代優勝者!C4:C35)"))
                End If
                ' Each neighbour (B2 above, B4 below, A3 left, C3 right) must not begin with =MIN,
                ' which catches a formula filled or copied beyond B3.
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("B2").Formula, "=MIN") = False)
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("B4").Formula, "=MIN") = False)
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("A3").Formula, "=MIN") = False)
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("C3").Formula, "=MIN") = False)

            Else
                clsRet.AddResult(False)
            End If

        Catch ex As Exception
            clsRet.AddResult(False)
        End Try
        Return clsRet.IsRight
    End Function
End Class
''' <summary>
''' Same pattern as the MIN grader, shifted one row: B4 must hold the MAX formula and B3, B5, A4 and
''' C4 must not start with =MAX.
''' </summary>
Public Class Q2_44
    Inherits Q2Base
    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub
    Protected Overrides Function Mark() As Boolean
        Dim clsRet As New clsResult

        Try
            Dim sheetNum As Integer = findSheetNumber("大会記録")
            If sheetNum > 0 Then
                Dim _book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim _sheet1 As Excel._Worksheet = CType(_book.Sheets(sheetNum), Excel._Worksheet)
                Dim sheetNum2 As Integer = findSheetNumber("歴代優勝者")
                Dim _sheet2 As Excel._Worksheet = CType(_book.Sheets(sheetNum2), Excel._Worksheet)
                ' Same A35 rule: an empty A35 expects C4:C34, otherwise C4:C35.
                If _sheet2.Range("A35").Text = "" Then
                    clsRet.AddResult(clsExcelQuest.CompFormula(_sheet1.Range("B4").Formula, "=MAX(歴代優勝者!C4:C34)"))
                Else
                    clsRet.AddResult(clsExcelQuest.CompFormula(_sheet1.Range("B4").Formula, "=MAX(歴代優勝者!C4:C35)"))
                End If
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("B3").Formula, "=MAX") = False)
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("B5").Formula, "=MAX") = False)
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("A4").Formula, "=MAX") = False)
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("C4").Formula, "=MAX") = False)

            Else
                clsRet.AddResult(False)
            End If


        Catch ex As Exception
            clsRet.AddResult(False)
        End Try
        Return clsRet.IsRight
    End Function
End Class
''' <summary>
''' Expects =AVERAGE over 歴代優勝者!C4:C34 in B5, with no AVERAGE formula in B4, B6, A5 or C5.
''' </summary>
Public Class Q2_45
    Inherits Q2Base
    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub
    Protected Overrides Function Mark() As Boolean
        Dim clsRet As New clsResult

        Try

            Dim sheetNum As Integer = findSheetNumber("大会記録")
            If sheetNum > 0 Then
                Dim _book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim _sheet1 As Excel._Worksheet = CType(_book.Sheets(sheetNum), Excel._Worksheet)
                ' Unlike the MIN and MAX graders, the range here is fixed at C4:C34 and A35 is not
                ' consulted.
                clsRet.AddResult(clsExcelQuest.CompFormula(_sheet1.Range("B5").Formula, "=AVERAGE(歴代優勝者!C4:C34)"))
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("B4").Formula, "=AVERAGE") = False)
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("B6").Formula, "=AVERAGE") = False)
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("A5").Formula, "=AVERAGE") = False)
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("C5").Formula, "=AVERAGE") = False)

            Else
                clsRet.AddResult(False)
            End If


        Catch ex As Exception
            clsRet.AddResult(False)
        End Try
        Return clsRet.IsRight
    End Function
End Class
''' <summary>
''' Expects B6 to take the first three characters of 歴代優勝者!B34 with LEFT, and the four surrounding
''' cells to hold no LEFT formula.
''' </summary>
Public Class Q2_46
    Inherits Q2Base
    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub
    Protected Overrides Function Mark() As Boolean
        Dim clsRet As New clsResult

        Try

            Dim sheetNum As Integer = findSheetNumber("大会記録")
            If sheetNum > 0 Then
                Dim _book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim _sheet1 As Excel._Worksheet = CType(_book.Sheets(sheetNum), Excel._Worksheet)

                clsRet.AddResult(clsExcelQuest.CompFormula(_sheet1.Range("B6").Formula, "=LEFT(歴代優勝者!B34,3)"))
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("B5").Formula, "=LEFT") = False)
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("B7").Formula, "=LEFT") = False)
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("A6").Formula, "=LEFT") = False)
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("C6").Formula, "=LEFT") = False)

            Else
                clsRet.AddResult(False)
            End If


        Catch ex As Exception
            clsRet.AddResult(False)
        End Try
        Return clsRet.IsRight
    End Function
End Class
''' <summary>
''' Expects C6 to take the last two characters of 歴代優勝者!B34 with RIGHT; its left neighbour B6 is the
''' LEFT cell of the previous task, which is only required not to start with =RIGHT.
''' </summary>
Public Class Q2_47
    Inherits Q2Base
    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub
    Protected Overrides Function Mark() As Boolean
        Dim clsRet As New clsResult

        Try

            Dim sheetNum As Integer = findSheetNumber("大会記録")
            If sheetNum > 0 Then
                Dim _book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim _sheet1 As Excel._Worksheet = CType(_book.Sheets(sheetNum), Excel._Worksheet)

                clsRet.AddResult(clsExcelQuest.CompFormula(_sheet1.Range("C6").Formula, "=RIGHT(歴代優勝者!B34,2)"))
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("C5").Formula, "=RIGHT") = False)
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("C7").Formula, "=RIGHT") = False)
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("B6").Formula, "=RIGHT") = False)
                clsRet.AddResult(clsOfficeQuest.BeginWith(_sheet1.Range("D6").Formula, "=RIGHT") = False)

            Else
                clsRet.AddResult(False)
            End If


        Catch ex As Exception
            clsRet.AddResult(False)
        End Try
        Return clsRet.IsRight
    End Function
End Class
''' <summary>
''' Checks that B3:B5 carry a two-decimal number format and that the cells just outside that block
''' stay General.
''' </summary>
Public Class Q2_48
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim clsRet As New clsResult

        Try

            Dim sheetNum As Integer = findSheetNumber("大会記録")
            If sheetNum > 0 Then
                Dim _book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim _sheet1 As Excel._Worksheet = CType(_book.Sheets(sheetNum), Excel._Worksheet)
                Dim _r1 As Excel.Range
                ' NumberFormat is read for the whole block, so all three cells must share one
                ' format; if they differ Excel reports Null for the range and none of the accepted
                ' strings can match.
                _r1 = _sheet1.Range("B3:B5")
                ' Three spellings of two decimals are accepted: plain 0.00, 0.00 with a trailing
                ' space placeholder, and the form that shows negatives in red parentheses.
                clsRet.AddResult(_r1.NumberFormat = "0.00" Or _r1.NumberFormat = "0.00_ " Or
                                 _r1.NumberFormat = "0.00_);[Red](0.00)")
                ' A3, C5, B2 and B6 sit left, right, above and below the block; a non-General
                ' format there means the formatting spread too far.
                clsRet.AddResult(_sheet1.Range("A3").NumberFormat = "General")
                clsRet.AddResult(_sheet1.Range("C5").NumberFormat = "General")
                clsRet.AddResult(_sheet1.Range("B2").NumberFormat = "General")
                clsRet.AddResult(_sheet1.Range("B6").NumberFormat = "General")
            Else
                clsRet.AddResult(False)
            End If


        Catch ex As Exception
            clsRet.AddResult(False)
        End Try
        Return clsRet.IsRight
    End Function
End Class
''' <summary>
''' Grades alternative text by reading the saved file's XML parts: the picture's title in the
''' drawing and the table's altText must both equal 水泳.
''' </summary>
Public Class Q2_49
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Dim clsRet As New clsResult
        ' Declared outside both Try blocks so the outer Finally can pass it to DeleteExcelXML.
        Dim extractFolder As String = ""
        Try
            Dim xndDoc As Xml.XmlNode
            Dim xmlDoc As Xml.XmlDocument
            Dim nsManager As Xml.XmlNamespaceManager
            Dim nt As Xml.XmlNameTable
            Dim altText As Xml.XmlNode
            Try
                xmlDoc = New Xml.XmlDocument
                nt = xmlDoc.NameTable
                nsManager = New Xml.XmlNamespaceManager(nt)
                ' The XPath queries below use the xdr and x14 prefixes, which are not added here
                ' and so rely on this call; an unknown prefix makes SelectSingleNode throw, which
                ' the inner Catch turns into False.
                clsXml.AddNamespace(nsManager)
                nsManager.AddNamespace("xl", "http://schemas.openxmlformats.org/spreadsheetml/2006/main")
                ' WriteExcelXML takes the running Excel application and returns the folder holding
                ' the extracted package parts; a zero-length path ends grading with False, and the
                ' Finally still runs.
                extractFolder = WriteExcelXML(_Excel.App)
                If extractFolder.Length <= 0 Then Return False
                ' Only the first drawing part and the first picture anchor in it are examined; the
                ' title attribute of cNvPr is where the picture's alt-text title is stored.
                xmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(System.IO.Path.Combine(extractFolder, "xl\drawings\drawing1.xml")))
                xndDoc = xmlDoc.SelectSingleNode("/xdr:wsDr/xdr:twoCellAnchor/xdr:pic/xdr:nvPicPr/xdr:cNvPr", nsManager)
                If Not IsNothing(xndDoc) Then
                    ' StrConv to Wide turns half-width characters full-width before comparing, so
                    ' narrow and wide forms of the same characters compare equal; a cNvPr without
                    ' a title attribute throws and is caught as False.
                    clsRet.AddResult(StrConv(xndDoc.Attributes("title").Value, VbStrConv.Wide) = "水泳")
                Else
                    clsRet.AddResult(False)
                End If
                ' The table part is read only when the picture check passed, since the result is
                ' already failed otherwise.
                If clsRet.IsRight Then
                    xmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(System.IO.Path.Combine(extractFolder, "xl\tables\table1.xml")))
                    ' Table alt text lives in the x14 table extension under extLst, on its altText
                    ' attribute; only table1.xml is read.
                    altText = xmlDoc.SelectSingleNode("/xl:table/xl:extLst/xl:ext/x14:table", nsManager)
                    If Not IsNothing(altText) Then
                        clsRet.AddResult(StrConv(altText.Attributes("altText").Value, VbStrConv.Wide) = "水泳")
                    Else
                        clsRet.AddResult(False)
                    End If
                End If
            Catch ex As Exception
                clsRet.AddResult(False)
            End Try
        Finally
            ' Runs on every exit, including the early Return False.
            clsExcelQuest.DeleteExcelXML(extractFolder)
        End Try
        Return clsRet.IsRight

    End Function
End Class
''' <summary>
''' Passes when the workbook's built-in Subject property reads 水泳; no sheet lookup is made, so the
''' single comparison decides the result unless an exception occurs.
''' </summary>
Public Class Q2_50
    Inherits Q2Base
    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub
    Protected Overrides Function Mark() As Boolean
        Dim clsRet As New clsResult

        Try

            Dim _book As Excel.Workbook = _Excel.App.ActiveWorkbook
            clsRet.AddResult(clsExcelQuest.GetDocumentPropertyValue(_book.BuiltinDocumentProperties, "Subject") = "水泳")

        Catch ex As Exception
            clsRet.AddResult(False)
        End Try
        Return clsRet.IsRight
    End Function
End Class
