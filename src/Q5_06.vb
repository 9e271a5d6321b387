' Grades a series of Excel exercises, each class overriding Mark to inspect the workbook open in
' Excel through interop and report whether the learner's edits match the expected result. Every
' Mark follows the same pattern: findSheetNumber looks up a worksheet by its tab name, and a
' positive number means it was found. Each check is then fed into a clsResult, and IsRight gives
' the verdict. Any exception counts as a failed check instead of escaping. Q5_10 also stages
' resource files before the task, removes them afterwards, and reopens the saved workbook so it
' can read its XML package.
Option Explicit On

Imports Microsoft.Office.Core
Imports EX = Microsoft.Office.Interop.Excel
Imports VB = Microsoft.Vbe.Interop

Public Class Q5_06
    Inherits Q5Base


    ''' <summary>
    ''' Passes only if H3 and H16 hold no IF formula and each of H4:H15 holds a threshold IF with a
    ''' thin bottom border.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim sheetNumber = Me.findSheetNumber("月刊誌")
            If sheetNumber > 0 Then
                Dim sheet As EX.Worksheet = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNumber), EX.Worksheet)
                ' H3 and H16 sit just outside the formula rows, so a formula filled too far into
                ' them is rejected here.
                result.AddResult(Not clsOfficeQuest.BeginWith(CStr(sheet.Range("H3").Formula), "=IF"))
                result.AddResult(Not clsOfficeQuest.BeginWith(CStr(sheet.Range("H16").Formula), "=IF"))

                ' Stops at the first failing row: Exit Try skips the remaining rows and falls
                ' through to return the already-false verdict.
                For row = 4 To 15
                    If Not result.IsRight Then Exit Try
                    ' Accepts either comparison order (G>=limit or limit<=G, or the inverted
                    ' G<limit / limit>G with swapped branches), with or without $ on the column,
                    ' and either circle character. For row 7 this accepts
                    ' "=IF(G7>=50000000,""○"","""")" among others.
                    result.AddResult _
                      (clsExcelQuest.CompFormula(CStr(sheet.Range("H" & row).Formula), "=IF(G" & row & ">=50000000,""○"","""")") Or
                      clsExcelQuest.CompFormula(CStr(sheet.Range("H" & row).Formula), "=IF($G" & row & ">=50000000,""○"","""")") Or
                      clsExcelQuest.CompFormula(CStr(sheet.Range("H" & row).Formula), "=IF(50000000<=G" & row & " ,""○"","""")") Or
                      clsExcelQuest.CompFormula(CStr(sheet.Range("H" & row).Formula), "=IF(50000000<=$G" & row & ",""○"","""")") Or
                      clsExcelQuest.CompFormula(CStr(sheet.Range("H" & row).Formula), "=IF(G" & row & ">=50000000,""〇"","""")") Or
                      clsExcelQuest.CompFormula(CStr(sheet.Range("H" & row).Formula), "=IF($G" & row & ">=50000000,""〇"","""")") Or
                      clsExcelQuest.CompFormula(CStr(sheet.Range("H" & row).Formula), "=IF(50000000<=G" & row & " ,""〇"","""")") Or
                      clsExcelQuest.CompFormula(CStr(sheet.Range("H" & row).Formula), "=IF(50000000<=$G" & row & ",""〇"","""")") Or
                      clsExcelQuest.CompFormula(CStr(sheet.Range("H" & row).Formula), "=IF(G" & row & "<50000000,"""",""〇"")") Or
                      clsExcelQuest.CompFormula(CStr(sheet.Range("H" & row).Formula), "=IF(G" & row & "<50000000,"""",""○"")") Or
                      clsExcelQuest.CompFormula(CStr(sheet.Range("H" & row).Formula), "=IF($G" & row & "<50000000,"""",""〇"")") Or
                      clsExcelQuest.CompFormula(CStr(sheet.Range("H" & row).Formula), "=IF($G" & row & "<50000000,"""",""○"")") Or
                      clsExcelQuest.CompFormula(CStr(sheet.Range("H" & row).Formula), "=IF(50000000>G" & row & " ,"""",""〇"")") Or
                      clsExcelQuest.CompFormula(CStr(sheet.Range("H" & row).Formula), "=IF(50000000>G" & row & " ,"""",""○"")") Or
                      clsExcelQuest.CompFormula(CStr(sheet.Range("H" & row).Formula), "=IF(50000000>$G" & row & " ,"""",""○"")") Or
                      clsExcelQuest.CompFormula(CStr(sheet.Range("H" & row).Formula), "=IF(50000000>$G" & row & " ,"""",""〇"")"))
                    ' Each cell's bottom border must be thin.
                    result.AddResult(CInt(sheet.Range("H" & row).Borders(EX.XlBordersIndex.xlEdgeBottom).Weight) = EX.XlBorderWeight.xlThin)
                Next row
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try
        Return result.IsRight
    End Function
End Class

Public Class Q5_07
    Inherits Q5Base


    ''' <summary>
    ''' Passes if F17 holds one of six accepted SUMIF/SUMIFS formulas summing F4:F15 where C4:C15
    ''' matches E17.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim sheetNumber = Me.findSheetNumber("月刊誌")
            If sheetNumber > 0 Then
                Dim sheet As EX.Worksheet = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNumber), EX.Worksheet)
                ' Allows fully relative, fully absolute, or only E17 absolute; SUMIFS takes the
                ' sum range first, so both argument orders are listed.
                result.AddResult _
                  (clsExcelQuest.CompFormula(CStr(sheet.Range("F17").Formula), "=SUMIF(C4:C15,E17,F4:F15)") Or
                  clsExcelQuest.CompFormula(CStr(sheet.Range("F17").Formula), "=SUMIFS(F4:F15,C4:C15,E17)") Or
                  clsExcelQuest.CompFormula(CStr(sheet.Range("F17").Formula), "=SUMIF($C$4:$C$15,$E$17,$F$4:$F$15)") Or
                  clsExcelQuest.CompFormula(CStr(sheet.Range("F17").Formula), "=SUMIFS($F$4:$F$15,$C$4:$C$15,$E$17)") Or
                  clsExcelQuest.CompFormula(CStr(sheet.Range("F17").Formula), "=SUMIF(C4:C15,$E$17,F4:F15)") Or
                  clsExcelQuest.CompFormula(CStr(sheet.Range("F17").Formula), "=SUMIFS(F4:F15,C4:C15,$E$17)"))
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try
        Return result.IsRight
    End Function
End Class

Public Class Q5_08
    Inherits Q5Base


    ''' <summary>
    ''' Checks that the rows of the sheet named 季刊誌 were sorted into one expected code order,
    ''' reading the displayed text of A4:A11.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim sheetNumber = Me.findSheetNumber("季刊誌")
            If sheetNumber > 0 Then
                Dim sheet As EX.Worksheet = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNumber), EX.Worksheet)
                ' The remaining seven codes are compared only when the first row already holds the
                ' expected first code.
                If (CStr(sheet.Range("A4").Text) = "K1602") Then
                    result.AddResult(CStr(sheet.Range("A5").Text) = "K1605")
                    result.AddResult(CStr(sheet.Range("A6").Text) = "K1601")
                    result.AddResult(CStr(sheet.Range("A7").Text) = "K1603")
                    result.AddResult(CStr(sheet.Range("A8").Text) = "K1604")
                    result.AddResult(CStr(sheet.Range("A9").Text) = "K1606")
                    result.AddResult(CStr(sheet.Range("A10").Text) = "K1607")
                    result.AddResult(CStr(sheet.Range("A11").Text) = "K1608")
                End If
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try
        Return result.IsRight
    End Function

End Class

Public Class Q5_09
    Inherits Q5Base


    ''' <summary>
    ''' Checks the visibility of the sheet named 新刊企画, converting the interop Visible value directly
    ''' to Boolean.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim sheetNumber = Me.findSheetNumber("新刊企画")
            If sheetNumber > 0 Then
                Dim BOOK As EX.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As EX.Worksheet = CType(BOOK.Sheets(sheetNumber), EX.Worksheet)
                result.AddResult(CBool(sheet.Visible))
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try
        Return result.IsRight
    End Function
End Class

Public Class Q5_10
    Inherits Q5Base
    ''' <summary>
    ''' Copies the two resource files for exercise 5 into the study folder on the desktop, where the
    ''' task expects to find them.
    ''' </summary>
    Public Overrides Sub BeforeProject()
        Dim newFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim sourceFolder As String = clsMosBase.GetResourcesFolderPath(5)
        Dim newFileName As String = IO.Path.Combine(newFolder, "間取り図.png")
        Dim sourceName As String = IO.Path.Combine(sourceFolder, "間取り図.png")

        Dim newFileName2 As String = IO.Path.Combine(newFolder, "料金.csv")
        Dim sourceName2 As String = IO.Path.Combine(sourceFolder, "料金.csv")

        ' Copies left from an earlier run are overwritten.
        IO.File.Copy(sourceName, newFileName, True)
        IO.File.Copy(sourceName2, newFileName2, True)
    End Sub

    ''' <summary>
    ''' Deletes the two files placed by BeforeProject; the paths are rebuilt the same way so both
    ''' methods point at the same study folder.
    ''' </summary>
    Public Overrides Sub AfterProject()
        Dim newFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim newFileName As String = IO.Path.Combine(newFolder, "間取り図.png")
        Dim newFileName2 As String = IO.Path.Combine(newFolder, "料金.csv")

        IO.File.Delete(newFileName)
        IO.File.Delete(newFileName2)
    End Sub

    ''' <summary>
    ''' Reopens the saved mogi5-kadai3.xlsx and checks three things: the picture's position on the
    ''' 概要 sheet, its shadow effect, and its size as stored in the drawing XML.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Dim xmlFolder As String = ""
        Dim newFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim newFileName As String = IO.Path.Combine(newFolder, "mogi5-kadai3.xlsx")
        ' The workbook is closed and reopened from disk so the checks see what the learner
        ' actually saved, not unsaved edits in memory.
        _App.CloseFile()
        _App.OpenFile(newFileName)
        Try
            Try
                result.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi5-kadai3.xlsx")
                Dim sheetNumber As Integer
                sheetNumber = Me.findSheetNumber("概要")
                If sheetNumber > 0 Then
                    Dim sheet As EX.Worksheet = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNumber), EX.Worksheet)
                    Dim pictureNo As Integer
                    Dim picture As EX.Shape

                    If sheet.Shapes.Count > 0 Then
                        pictureNo = 0
                        Dim pictureCount As Integer = 0
                        ' Counts every picture-type shape and remembers the index of the last one
                        ' found.
                        For idx As Integer = 1 To sheet.Shapes.Count
                            If sheet.Shapes.Item(idx).Type = MsoShapeType.msoPicture Then
                                pictureNo = idx
                                pictureCount += 1
                            End If
                        Next

                        ' Exactly one picture must be on the sheet. With several, pictureNo
                        ' holds the last one, but the check fails anyway.
                        If (pictureNo > 0) And (pictureCount = 1) Then
                            ' Tolerance is two thirds of a cell: if C7 is 18 points high, the
                            ' picture's Top must lie within 12 points of C8's Top. The horizontal
                            ' tolerance comes from B8's width the same way.
                            Dim height As Double = CDbl(sheet.Range("C7").Height) * 2 / 3
                            Dim width As Double = CDbl(sheet.Range("B8").Width) * 2 / 3
                            picture = sheet.Shapes.Item(pictureNo)
                            result.AddResult(picture.Top >= CDbl(sheet.Range("C8").Top) - height)
                            result.AddResult(picture.Top <= CDbl(sheet.Range("C8").Top) + height)
                            result.AddResult(picture.Left >= CDbl(sheet.Range("C8").Left) - width)
                            result.AddResult(picture.Left <= CDbl(sheet.Range("C8").Left) + width)
                        Else
                            result.AddResult(False)
                        End If
                    Else
                        result.AddResult(False)
                    End If

                    Dim xmlDoc As New Xml.XmlDocument
                    ' With no resolver, loading the drawing XML fetches no external DTDs or
                    ' entities.
                    xmlDoc.XmlResolver = Nothing
                    Dim nameTable As Xml.XmlNameTable = xmlDoc.NameTable
                    Dim namespaceManager As New Xml.XmlNamespaceManager(nameTable)
                    clsXml.AddNamespace(namespaceManager)

                    ' Writes the workbook out as its unpacked XML package and returns the folder
                    ' path; a zero-length path means the export produced nothing.
                    xmlFolder = clsExcelQuest.WriteExcelXML(_Excel.App)
                    If xmlFolder.Length > 0 Then
                        ' Reads the drawing part directly, because the shadow and exact size in
                        ' EMUs are not all reachable through the Shape interop object.
                        xmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(IO.Path.Combine(xmlFolder, "xl\drawings\drawing1.xml")))

                        ' Rejects any 3-D scene or 3-D shape settings and requires exactly one
                        ' effect list across the drawing.
                        If (xmlDoc.SelectNodes("//xdr:spPr/a:scene3d", namespaceManager).Count = 0) And
                            (xmlDoc.SelectNodes("//xdr:spPr/a:sp3d", namespaceManager).Count = 0) And
                            (xmlDoc.SelectNodes("//xdr:spPr/a:effectLst", namespaceManager).Count = 1) Then

                            Dim effectLst As Xml.XmlNode = xmlDoc.SelectNodes("//xdr:spPr/a:effectLst", namespaceManager).Item(0)
                            ' The effect list must hold one effect only, an outer shadow whose
                            ' blur, distance, direction, alignment and rotation attributes match a
                            ' preset exactly as text.
                            If (effectLst.ChildNodes.Count = 1) Then
                                Dim effect As Xml.XmlNode = effectLst.FirstChild
                                result.AddResult(effect.Name = "a:outerShdw")
                                result.AddResult(effect.Attributes("blurRad").Value = "50800")
                                result.AddResult(effect.Attributes("dist").Value = "38100")
                                result.AddResult(effect.Attributes("dir").Value = "2700000")
                                result.AddResult(effect.Attributes("algn").Value = "tl")
                                result.AddResult(effect.Attributes("rotWithShape").Value = "0")


                            Else
                                result.AddResult(False)
                            End If
                        Else
                            result.AddResult(False)
                        End If


                        ' Takes the first xfrm offset in the drawing; its next sibling is read as
                        ' the ext element holding width cx and height cy.
                        Dim spPR_xfrm_off As Xml.XmlNode = xmlDoc.SelectNodes("//xdr:spPr/a:xfrm/a:off", namespaceManager).Item(0)

                        Dim spPR_xfrm_ext As Xml.XmlNode = spPR_xfrm_off.NextSibling
                        result.AddResult(spPR_xfrm_ext.Attributes("cx").Value = "2340000")
                        Dim cy As Integer = CInt(spPR_xfrm_ext.Attributes("cy").Value)
                        ' Width must match exactly. Height is accepted in a narrow open range, so
                        ' only values from 3139241 to 3139269 pass.
                        result.AddResult((3139240 < cy) And (cy < 3139270))
                    Else
                        ' Returning here still runs the Finally block, so the exported XML folder
                        ' is cleaned up on this path too.
                        Return False
                    End If

                Else
                    result.AddResult(False)
                End If
            Catch ex As Exception
                result.AddResult(False)
            End Try

        Finally
            ' Runs on every exit path, so exported XML folders do not pile up between marking
            ' runs.
            clsExcelQuest.DeleteExcelXML(xmlFolder)

        End Try
        Return result.IsRight
    End Function
End Class

Public Class Q5_11
    Inherits Q5Base


    ''' <summary>
    ''' Compares the displayed text of A1, A2 and A5 on the 概要 sheet with fixed sentences, character
    ''' for character.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim sheetNumber = Me.findSheetNumber("概要")
            If sheetNumber > 0 Then
                Dim sheet As EX.Worksheet = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNumber), EX.Worksheet)
                result.AddResult(CStr(sheet.Range("A1").Text) = "レンタルスペースのご案内")
                result.AddResult(CStr(sheet.Range("A2").Text) = "様々な展示やイベントにご利用いただけるレンタルスペースをご用意しています。")
                result.AddResult(CStr(sheet.Range("A5").Text) = "大広間（30名）、中広間（16名）、小広間（8名）の3つのレンタルスペースがあります。")
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try
        Return result.IsRight
    End Function
End Class

Public Class Q5_12
    Inherits Q5Base


    ''' <summary>
    ''' Checks that the 予約状況 sheet has frozen panes below row 5 and no frozen columns.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim sheetNumber = Me.findSheetNumber("予約状況")
            If sheetNumber > 0 Then
                Dim BOOK As EX.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As EX.Worksheet = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNumber), EX.Worksheet)
                Dim Window As EX.Window = BOOK.Windows(1)

                ' Window.FreezePanes and the split values describe the active sheet, so the target
                ' sheet is activated before they are read.
                sheet.Activate()
                result.AddResult(CBool(Window.FreezePanes))
                ' SplitRow 5 with SplitColumn 0 means rows 1 to 5 stay fixed and no column is
                ' frozen.
                result.AddResult(CInt(Window.SplitRow) = 5)
                result.AddResult(CInt(Window.SplitColumn) = 0)

            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try
        Return result.IsRight
    End Function
End Class

Public Class Q5_13
    Inherits Q5Base


    ''' <summary>
    ''' Checks that row 38 of 予約状況 counts open slots in every column C to K, and then checks its
    ''' borders and the cells on either side.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim sheetNumber = Me.findSheetNumber("予約状況")
            ' A missing sheet fails at once, with no result recorded.
            If sheetNumber <= 0 Then Return False

            Dim sheet As EX.Worksheet = CType(_Excel.App.ActiveWorkbook.Sheets(sheetNumber), EX.Worksheet)
            Dim formula As String
            Dim cellX As String

            ' The second entry yields row-absolute ranges such as E$6:E$36; the first yields plain
            ' E6:E36.
            Dim formulaParts As String() = {"", "$"}
            ' Walks the column letters through their character codes, C (67) to K (75), building
            ' the cell address for row 38 each time.
            For idx As Integer = Asc("C") To Asc("K")
                cellX = CStr(Chr(idx)) & "38"
                formula = CStr(sheet.Range(cellX).Formula)
                Dim rightFormula As Boolean = False
                For myPart As Integer = 0 To formulaParts.Length - 1
                    If rightFormula Then Exit For
                    Dim rangeBegin As String = CStr(Chr(idx)) + formulaParts(myPart) + "6"
                    Dim rangeEnd As String = CStr(Chr(idx)) + formulaParts(myPart) + "36"
                    Dim rangeX As String = rangeBegin & ":" & rangeEnd
                    Dim mayFormula As String() = {"", "", "", "", ""}
                    mayFormula(0) = "=COUNTBLANK(" & rangeX & ")"
                    ' COUNTIF with an empty criterion counts blank cells, like COUNTBLANK. The <>×
                    ' forms instead count every cell not marked ×.
                    mayFormula(1) = "=COUNTIF(" & rangeX & ",""""" & ")"
                    mayFormula(2) = "=COUNTIFS(" & rangeX & ",""""" & ")"
                    mayFormula(3) = "=COUNTIF(" & rangeX & ",""<>×""" & ")"
                    mayFormula(4) = "=COUNTIFS(" & rangeX & ",""<>×""" & ")"
                    For myFormula As Integer = 0 To mayFormula.Length - 1
                        If rightFormula Then Exit For
                        ' Comparison is exact string equality, so a formula with extra spaces or
                        ' another reference style fails. For column E,
                        ' "=COUNTIF(E$6:E$36,""<>×"")" passes.
                        rightFormula = rightFormula Or (formula = mayFormula(myFormula))
                    Next
                Next
                ' The first column without an accepted formula ends marking with false, before any
                ' border is checked.
                If Not rightFormula Then Return False
            Next

            ' D, G and J must keep dotted left and right borders and K a solid right edge, so a
            ' formula filled across with formatting that changes these lines is caught.
            result.AddResult(CInt(sheet.Range("D38").Borders(EX.XlBordersIndex.xlEdgeLeft).LineStyle) = EX.XlLineStyle.xlDot)
            result.AddResult(CInt(sheet.Range("D38").Borders(EX.XlBordersIndex.xlEdgeRight).LineStyle) = EX.XlLineStyle.xlDot)
            result.AddResult(CInt(sheet.Range("G38").Borders(EX.XlBordersIndex.xlEdgeLeft).LineStyle) = EX.XlLineStyle.xlDot)
            result.AddResult(CInt(sheet.Range("G38").Borders(EX.XlBordersIndex.xlEdgeRight).LineStyle) = EX.XlLineStyle.xlDot)
            result.AddResult(CInt(sheet.Range("J38").Borders(EX.XlBordersIndex.xlEdgeLeft).LineStyle) = EX.XlLineStyle.xlDot)
            result.AddResult(CInt(sheet.Range("J38").Borders(EX.XlBordersIndex.xlEdgeRight).LineStyle) = EX.XlLineStyle.xlDot)
            result.AddResult(CInt(sheet.Range("K38").Borders(EX.XlBordersIndex.xlEdgeRight).LineStyle) = EX.XlLineStyle.xlContinuous)
            ' B38 and L38 lie outside C:K; a COUNTBLANK there means the fill went one column too
            ' far.
            result.AddResult(Not clsOfficeQuest.BeginWith(CStr(sheet.Range("B38").Formula), "=COUNTBLANK"))
            result.AddResult(Not clsOfficeQuest.BeginWith(CStr(sheet.Range("L38").Formula), "=COUNTBLANK"))

        Catch ex As Exception
            result.AddResult(False)
        End Try
        Return result.IsRight
    End Function
End Class
