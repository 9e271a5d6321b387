' Marking checks for the Q2 questions, each overriding Mark to inspect the workbook open in Excel
' and return IsRight of a clsResult that collects each check. Most checks locate sheets by name
' with findSheetNumber, treating a number below 1 as no such sheet, and read cells, formulas, tab
' colours or document properties through Excel interop. Q2_03 and Q2_04 instead write the workbook
' out with WriteExcelXML, query its XML parts with XPath, and hand the path to DeleteExcelXML in a
' Finally block. An exception inside a check is turned into a failing result rather than
' propagated.
Imports System.IO
Imports System.Xml

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core


Public Class Q2_01
  Inherits Q2Base

  Protected Overrides Function Mark() As Boolean
    Dim cResult = New clsResult
    Dim pathDesktop = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
    Dim pathStudy = Path.Combine(pathDesktop, clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
    Dim filename As String = Path.Combine(pathStudy, "mogi2-kadai1.xlsx")
    ' The current file is closed and this fixed file under the desktop study folder reopened, so
    ' every check below reads it; OpenFile sits outside the Try, so a failure there is not turned
    ' into a failed result.
    _App.CloseFile()
    _App.OpenFile(filename)

    Try

      cResult.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi2-kadai1.xlsx")

      Dim sNumE As Integer = Me.findSheetNumber("歴代優勝者")
      If sNumE > 0 Then
        Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
        Dim sheet As Excel.Worksheet = book.Sheets(sNumE)
        ' Any of three two-decimal formats is accepted for C4:C35; Excel only returns one format
        ' string for a multi-cell range when every cell in it shares that format.
        cResult.AddResult(CStr(sheet.Range("C4:C35").NumberFormat) = "0.00" _
        Or CStr(sheet.Range("C4:C35").NumberFormat) = "0.00_ " _
        Or CStr(sheet.Range("C4:C35").NumberFormat) = "0.00_);[Red](0.00)")
        ' The cells just outside the range (above, left, right and below it) must stay General, so
        ' formatting a wider area fails.
        cResult.AddResult(CStr(sheet.Range("C3").NumberFormat) = "General")
        cResult.AddResult(CStr(sheet.Range("B4").NumberFormat) = "General")
        cResult.AddResult(CStr(sheet.Range("D35").NumberFormat) = "General")
        cResult.AddResult(CStr(sheet.Range("C36").NumberFormat) = "General")

      Else
        cResult.AddResult(False)

      End If

    Catch ex As Exception
      cResult.AddResult(False)
    End Try

    Return cResult.IsRight

  End Function
End Class

Public Class Q2_02
  Inherits Q2Base

  Protected Overrides Function Mark() As Boolean
    Dim cResult = New clsResult
    Try

      Dim sNumE As Integer = Me.findSheetNumber("歴代優勝者")
      ' Returns False directly, bypassing cResult, when the sheet is absent.
      If sNumE < 1 Then
        Return False
      End If

      Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
      Dim sheet As Excel.Worksheet = book.Sheets(sNumE)

      Dim formula2 As String
      ' Each row 4 to 35 is tried against four candidates, crossing CONCATENATE or CONCAT with
      ' plain or column-absolute references; for row 7 with u=1, v=1 the candidate is
      ' =CONCAT($E7," - ",$F7,"大会").
      For i = 4 To 35
        Dim formula As String = CStr(sheet.Range("G" & i).Formula)
        Dim cellE As String = "E" & i
        Dim cellF As String = "F" & i
        Dim preSign() As String = {"", "$"}
        Dim functs() As String = {"CONCATENATE", "CONCAT"}
        formula2 = ""
        Dim flg As Boolean = False
        For u = 0 To preSign.Length - 1

          For v = 0 To functs.Length - 1
            formula2 = "=" & functs(v) & "(" & preSign(u) & cellE & "," & ControlChars.Quote & " - " & ControlChars.Quote & "," & preSign(u) & cellF & "," & ControlChars.Quote & "大会" & ControlChars.Quote & ")"
            Dim ans As Boolean = CompFormula(formula, formula2)
            ' flg is ORed over all candidates, so matching any one of them passes that row.
            flg = flg Or ans

          Next

        Next
        cResult.AddResult(flg)
      Next

      ' G36, the row after the data, must compare equal to empty text, so filling the formula one
      ' row too far fails.
      Dim str = sheet.Range("G36").Text.ToString
      cResult.AddResult(clsOfficeQuest.CompStr(str, ""))
    Catch ex As Exception
      cResult.AddResult(False)
    End Try
    Return cResult.IsRight
  End Function
End Class

Public Class Q2_03
  Inherits Q2Base

  Protected Overrides Function Mark() As Boolean
    Dim cResult = New clsResult
    Dim fileName As String = ""
    Try
      Dim sNumE As Integer
      Dim enumerator As XmlNodeList
      Dim enumeratorColId As XmlNodeList
      Dim enumeratorCustom As XmlNodeList
      Dim customFilters As XmlNode
      Dim xmlfilter As XmlNode
      Dim xmlfilterColId As XmlNode

      Try

        sNumE = Me.findSheetNumber("優勝回数")

        Dim dContentsXml = New XmlDocument()
        Dim mtb = dContentsXml.NameTable
        Dim nsManager = New XmlNamespaceManager(mtb)

        clsXml.AddNamespace(nsManager)
        ' Registers the SpreadsheetML main namespace as prefix xl, which the autoFilter queries
        ' below depend on.
        nsManager.AddNamespace("xl", "http://schemas.openxmlformats.org/spreadsheetml/2006/main")

        fileName = WriteExcelXML(_Excel.App)
        ' An empty path means nothing was written; the early Return still runs the Finally below.
        If fileName.Length <= 0 Then
          Return False
        End If

        Dim sheet As String = GetSheetXmlPath(fileName, "優勝回数")
        ' A filter on an Excel table is stored in the table part, so table1.xml is preferred;
        ' otherwise the named sheet's part is read. If neither exists the document stays empty,
        ' every node list is empty, and the check fails.
        If File.Exists(Path.Combine(fileName, "xl\tables\table1.xml")) Then
          dContentsXml.LoadXml(My.Computer.FileSystem.ReadAllText(Path.Combine(fileName, "xl\tables\table1.xml")))
        ElseIf File.Exists(Path.Combine(fileName, "xl", sheet)) Then
          dContentsXml.LoadXml(My.Computer.FileSystem.ReadAllText(Path.Combine(fileName, "xl", sheet)))
        End If

        enumerator = dContentsXml.SelectNodes("//xl:autoFilter/xl:filterColumn/xl:filters", nsManager)
        enumeratorColId = dContentsXml.SelectNodes("//xl:autoFilter/xl:filterColumn", nsManager)
        enumeratorCustom = dContentsXml.SelectNodes("//xl:autoFilter/xl:filterColumn/xl:customFilters", nsManager)

        ' A value-list filter must be on colId 2, which is zero-based and so the third column, and
        ' must list exactly five values, 1, 2, 4, 6 and 9, in that order.
        If enumerator.Count > 0 Then

          xmlfilter = enumerator(0)
          xmlfilterColId = enumeratorColId(0)

          cResult.AddResult(xmlfilterColId.Attributes("colId").Value = "2")

          If xmlfilter.ChildNodes.Count = 5 Then

            cResult.AddResult(xmlfilter.ChildNodes(0).Attributes("val").Value = "1")
            cResult.AddResult(xmlfilter.ChildNodes(1).Attributes("val").Value = "2")
            cResult.AddResult(xmlfilter.ChildNodes(2).Attributes("val").Value = "4")
            cResult.AddResult(xmlfilter.ChildNodes(3).Attributes("val").Value = "6")
            cResult.AddResult(xmlfilter.ChildNodes(4).Attributes("val").Value = "9")

          Else

            cResult.AddResult(False)

          End If

        Else

          ' Otherwise the first custom condition must be >= 1, <> 0 or > 0; any other operator
          ' fails, and only that first condition is inspected.
          If enumeratorCustom.Count > 0 Then

            customFilters = enumeratorCustom(0)
            If customFilters.ChildNodes(0).Attributes("operator").Value = "greaterThanOrEqual" Then

              cResult.AddResult(customFilters.ChildNodes(0).Attributes("val").Value = "1")

            ElseIf customFilters.ChildNodes(0).Attributes("operator").Value = "notEqual" Then

              cResult.AddResult(customFilters.ChildNodes(0).Attributes("val").Value = "0")

            ElseIf customFilters.ChildNodes(0).Attributes("operator").Value = "greaterThan" Then

              cResult.AddResult(customFilters.ChildNodes(0).Attributes("val").Value = "0")

            Else

              cResult.AddResult(False)
            End If

          Else
            cResult.AddResult(False)
          End If

        End If

      Catch ex As Exception
        cResult.AddResult(False)
      End Try
    Finally
      ' Runs on every exit, including the early Return False, so DeleteExcelXML can receive an
      ' empty fileName.
      DeleteExcelXML(fileName)
    End Try
    Return cResult.IsRight
  End Function
End Class

Public Class Q2_04
  Inherits Q2Base

  Protected Overrides Function Mark() As Boolean
    Dim cResult = New clsResult
    Dim fileName As String = ""
    Try

      Dim wasFmt As Boolean
      Dim docXml = New Xml.XmlDocument()
      Dim mtb = docXml.NameTable
      Dim nsManager = New Xml.XmlNamespaceManager(mtb)
      clsXml.AddNamespace(nsManager)
      fileName = WriteExcelXML(_Excel.App)
      If fileName.Length <= 0 Then
        Return False
      End If

      ' Only drawing1.xml is read; if it is missing, ReadAllText throws and the Catch records a
      ' failure.
      docXml.LoadXml(My.Computer.FileSystem.ReadAllText(Path.Combine(fileName, "xl\drawings\drawing1.xml")))

      wasFmt = False
      Dim enumerator As XmlNodeList
      ' Gate for the three shape checks: no 3-D scene or 3-D shape properties anywhere in the
      ' drawing, and exactly one effect list. If the gate fails, only the single False result
      ' after it is added.
      If (docXml.SelectNodes("//xdr:spPr/a:scene3d", nsManager).Count = 0 And
          docXml.SelectNodes("//xdr:spPr/a:sp3d", nsManager).Count = 0 And
          docXml.SelectNodes("//xdr:spPr/a:effectLst", nsManager).Count = 1) Then

        ' Passes if any preset geometry matches; the four XPath tests are independent, so adj1,
        ' adj2 and the two formulas need not sit on the same gd element.
        enumerator = docXml.SelectNodes("//xdr:spPr/a:prstGeom", nsManager)
        For Each node As XmlNode In enumerator

          Dim resultPrs = New clsResult
          resultPrs.AddResult(Not IsNothing(node.SelectSingleNode("./a:avLst/a:gd[@name='adj1']", nsManager)))
          resultPrs.AddResult(Not IsNothing(node.SelectSingleNode("./a:avLst/a:gd[@fmla='val 16667']", nsManager)))
          resultPrs.AddResult(Not IsNothing(node.SelectSingleNode("./a:avLst/a:gd[@name='adj2']", nsManager)))
          resultPrs.AddResult(Not IsNothing(node.SelectSingleNode("./a:avLst/a:gd[@fmla='val 0']", nsManager)))

          If resultPrs.IsRight Then
            wasFmt = True
            Exit For
          Else
            wasFmt = False
          End If

        Next

        cResult.AddResult(wasFmt)
        wasFmt = False

        ' Outline check: any line with a solid white fill and a miter join limit of 800000.
        enumerator = docXml.SelectNodes("//xdr:spPr/a:ln", nsManager)
        For Each node As XmlNode In enumerator

          Dim resultLn = New clsResult
          resultLn.AddResult(Not IsNothing(node.SelectSingleNode("./a:solidFill/a:srgbClr[@val='FFFFFF']", nsManager)))
          resultLn.AddResult(Not IsNothing(node.SelectSingleNode("./a:miter[@lim='800000']", nsManager)))

          If resultLn.IsRight Then
            wasFmt = True
            Exit For
          Else
            wasFmt = False
          End If

        Next

        cResult.AddResult(wasFmt)
        wasFmt = False

        enumerator = docXml.SelectNodes("//xdr:spPr/a:effectLst", nsManager)
        ' Effect check: an effect list with no soft edge, reflection or glow, whose outer shadow
        ' has blurRad 254000, algn tl, rotWithShape 0, and black colour with alpha 43000.
        For Each node As XmlNode In enumerator

          If (IsNothing(node.SelectSingleNode("./a:softEdge", nsManager)) And
              IsNothing(node.SelectSingleNode("./a:reflection", nsManager)) And
              IsNothing(node.SelectSingleNode("./a:glow", nsManager))) Then

            Dim resulteff = New clsResult
            resulteff.AddResult(Not IsNothing(node.SelectSingleNode("./a:outerShdw[@blurRad='254000']", nsManager)))
            resulteff.AddResult(Not IsNothing(node.SelectSingleNode("./a:outerShdw[@algn='tl']", nsManager)))
            resulteff.AddResult(Not IsNothing(node.SelectSingleNode("./a:outerShdw[@rotWithShape='0']", nsManager)))
            resulteff.AddResult(Not IsNothing(node.SelectSingleNode("./a:outerShdw/a:srgbClr[@val='000000']", nsManager)))
            resulteff.AddResult(Not IsNothing(node.SelectSingleNode("./a:outerShdw/a:srgbClr/a:alpha[@val='43000']", nsManager)))

            If resulteff.IsRight Then
              wasFmt = True
              Exit For
            Else
              wasFmt = False
            End If

          End If

        Next

      End If

      ' Holds the effect-check outcome, or False when the gate failed; the first two shape results
      ' were already added inside the If.
      cResult.AddResult(wasFmt)

    Catch ex As Exception
      cResult.AddResult(False)
    Finally
      DeleteExcelXML(fileName)
    End Try

    Return cResult.IsRight

  End Function
End Class

Public Class Q2_05
  Inherits Q2Base

  Protected Overrides Function Mark() As Boolean
    Dim cResult = New clsResult
    Try
      Dim sNumB As Integer = Me.findSheetNumber("大会記録")
      If sNumB > 0 Then
        Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
        Dim sheet As Excel.Worksheet = book.Sheets(sNumB)
        ' B3 must take the minimum of C4:C35 on the other sheet, via MIN or SMALL(...,1), with
        ' relative or fully absolute references.
        cResult.AddResult(CompFormula(CStr(sheet.Range("B3").Formula), "=MIN(歴代優勝者!C4:C35)") _
        Or CompFormula(CStr(sheet.Range("B3").Formula), "=MIN(歴代優勝者!$C$4:$C$35)") _
        Or CompFormula(CStr(sheet.Range("B3").Formula), "=SMALL(歴代優勝者!C4:C35,1)") _
        Or CompFormula(CStr(sheet.Range("B3").Formula), "=SMALL(歴代優勝者!$C$4:$C$35,1)"))
        cResult.AddResult(CompFormula(CStr(sheet.Range("B4").Formula), "=AVERAGE(歴代優勝者!C4:C35)") _
        Or CompFormula(CStr(sheet.Range("B4").Formula), "=AVERAGE(歴代優勝者!$C$4:$C$35)"))

        ' C3 and C4 must not begin with the same functions, so entering the formulas one column
        ' off fails.
        cResult.AddResult(Not clsOfficeQuest.BeginWith(CStr(sheet.Range("C3").Formula), "=MIN"))
        cResult.AddResult(Not clsOfficeQuest.BeginWith(CStr(sheet.Range("C4").Formula), "=AVERAGE"))
      Else
        cResult.AddResult(False)
      End If

    Catch ex As Exception
      cResult.AddResult(False)
    End Try

    Return cResult.IsRight
  End Function
End Class

Public Class Q2_06
  Inherits Q2Base

  Protected Overrides Function Mark() As Boolean

    Dim cResult = New clsResult

    Try
      Dim sNumA As Integer = Me.findSheetNumber("歴代優勝者")
      Dim sNumB As Integer = Me.findSheetNumber("大会記録")
      Dim sNumC As Integer = Me.findSheetNumber("優勝回数")

      ' All three sheets must exist and stand in the order A before B before C; otherwise a single
      ' failing result is recorded.
      If sNumA > 0 And sNumB > 0 And sNumC > 0 And sNumC > sNumB And sNumB > sNumA Then
        Dim sheetTab = CType(_Excel.App.ActiveWorkbook.Sheets(sNumA), Excel.Worksheet).Tab
        ' Each tab is checked both as palette index and as theme colour, so the first sheet needs
        ' ColorIndex 42 and theme Accent 1, and the others 44/Accent 4 and 50/Accent 6.
        cResult.AddResult(sheetTab.ColorIndex = CType(42, Excel.XlColorIndex))
        cResult.AddResult(sheetTab.ThemeColor = Excel.XlThemeColor.xlThemeColorAccent1)
        sheetTab = CType(_Excel.App.ActiveWorkbook.Sheets(sNumB), Excel.Worksheet).Tab
        cResult.AddResult(sheetTab.ColorIndex = CType(44, Excel.XlColorIndex))
        cResult.AddResult(sheetTab.ThemeColor = Excel.XlThemeColor.xlThemeColorAccent4)
        sheetTab = CType(_Excel.App.ActiveWorkbook.Sheets(sNumC), Excel.Worksheet).Tab
        cResult.AddResult(sheetTab.ColorIndex = CType(50, Excel.XlColorIndex))
        cResult.AddResult(sheetTab.ThemeColor = Excel.XlThemeColor.xlThemeColorAccent6)

      Else

        cResult.AddResult(False)

      End If

    Catch ex As Exception
      cResult.AddResult(False)
    End Try

    Return cResult.IsRight

  End Function
End Class

Public Class Q2_07
  Inherits Q2Base

  Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
    ' Office is closed before the base BeforeOpen runs; the isRestore argument is ignored and
    ' False is passed on.
    _Excel.CloseOffice(False)
    MyBase.BeforeOpen(False)
  End Sub

  Protected Overrides Function Mark() As Boolean

    Dim cResult = New clsResult

    Try
      Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
      ' Title and Subject are widened with StrConv before comparing, so half-width characters in
      ' the properties still match the full-width expected text.
      Dim dsp As String = StrConv(GetDocumentPropertyValue(book.BuiltinDocumentProperties, "Title"), VbStrConv.Wide)
      cResult.AddResult(dsp = "水泳大会")
      dsp = StrConv(GetDocumentPropertyValue(book.BuiltinDocumentProperties, "Subject"), VbStrConv.Wide)
      cResult.AddResult(dsp = "男子自由形")
    Catch ex As Exception
      cResult.AddResult(False)
    End Try

    Return cResult.IsRight
  End Function
End Class
