' Grading checks for an Excel practice task, working on workbooks in the study folder under the
' desktop. Q2_19 copies a text file into that folder before the task and deletes it afterwards.
' Its Mark closes the current file, opens mogi2-kadai4.xlsx and checks the formulas and number
' format in row 12 of one sheet. Q2_20 opens nothing and checks one callout shape inside the first
' chart of the active workbook. Each check is added to a clsResult, and the verdict is its
' IsRight.
Imports Microsoft.Office.Interop
Imports Office = Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel

Public Class Q2_19
    Inherits Q2Base

    ''' <summary>
    ''' Copies the practice text file into the study folder before the task. A copy left from an
    ''' earlier run is overwritten.
    ''' </summary>
    Public Overrides Sub BeforeProject()
        ' The folder is the desktop path joined with the two clsMos folder names, and AfterProject
        ' and Mark build the same path, so all three must stay in step.
        Dim targetTextPath, targetFolder, sourceFolder As String
        targetFolder = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), _
                                                clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        sourceFolder = clsMosBase.GetResourcesFolderPath(2)

        targetTextPath = System.IO.Path.Combine(targetFolder, "新規会員.txt")
        Dim textPath As String = System.IO.Path.Combine(sourceFolder, "新規会員.txt")
        System.IO.File.Copy(textPath, targetTextPath, True)
    End Sub

    Public Overrides Sub AfterProject()
        Dim targetTextPath, targetFolder As String
        targetFolder = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), _
                                                clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        targetTextPath = System.IO.Path.Combine(targetFolder, "新規会員.txt")
        ' File.Delete does not throw when the file is already gone, so AfterProject can run after
        ' a failed copy. It does throw if the folder itself is missing.
        System.IO.File.Delete(targetTextPath)
    End Sub

    'Book: mogi2-kadai4
    Protected Overrides Function Mark() As Boolean
        Dim re As New clsResult
        Try
            Dim targetFolder, fileName As String
            targetFolder = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), _
                                                clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            fileName = System.IO.Path.Combine(targetFolder, "mogi2-kadai4.xlsx")

            ' Closing first and then opening by path means the checks read the workbook saved on
            ' disk, not whatever was open before.
            _App.CloseFile()
            _App.OpenFile(fileName)
            ' Only a positive index counts as found. Any other result goes to the branch that
            ' records one failure.
            Dim indexOfSheet As Integer = Me.findSheetNumber("上期申込者数")
            If indexOfSheet > 0 Then
                Dim wb As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel._Worksheet = wb.Sheets(indexOfSheet)

                'Cell[B12]　次の計算式を入力
                re.AddResult(clsExcelQuest.CompFormula(sheet.Range("B12").Formula, "=B11/$F$11") Or _
                             clsExcelQuest.CompFormula(sheet.Range("B12").Formula, "=B11/$F11") Or _
                             clsExcelQuest.CompFormula(sheet.Range("B12").Formula, "=B$11/$F$11"))
                'Cell[C12]　D12:F12にコピー
                re.AddResult(clsExcelQuest.CompFormula(sheet.Range("C12").Formula, "=C11/$F$11") Or _
                             clsExcelQuest.CompFormula(sheet.Range("C12").Formula, "=C11/$F11") Or _
                             clsExcelQuest.CompFormula(sheet.Range("C12").Formula, "=C$11/$F$11"))
                ' Each cell accepts three spellings that differ only in which parts carry $. Each
                ' divides its own row-11 cell by F11, for example E12 as =E11/$F$11. F12 divides
                ' F11 by itself, so it is 1 whenever F11 is nonzero, and the 0.0% format shows
                ' 100.0%.
                re.AddResult(clsExcelQuest.CompFormula(sheet.Range("D12").Formula, "=D11/$F$11") Or _
                             clsExcelQuest.CompFormula(sheet.Range("D12").Formula, "=D11/$F11") Or _
                             clsExcelQuest.CompFormula(sheet.Range("D12").Formula, "=D$11/$F$11"))
                re.AddResult(clsExcelQuest.CompFormula(sheet.Range("E12").Formula, "=E11/$F$11") Or _
                             clsExcelQuest.CompFormula(sheet.Range("E12").Formula, "=E11/$F11") Or _
                             clsExcelQuest.CompFormula(sheet.Range("E12").Formula, "=E$11/$F$11"))
                re.AddResult(clsExcelQuest.CompFormula(sheet.Range("F12").Formula, "=F11/$F$11") Or _
                             clsExcelQuest.CompFormula(sheet.Range("F12").Formula, "=F11/$F11") Or _
                             clsExcelQuest.CompFormula(sheet.Range("F12").Formula, "=F$11/$F$11"))

                'セル範囲[B12:F12でセルの表示形式が「パーセント」で、小数点以下1桁まで表示されている]
                re.AddResult(CStr(sheet.Range("B12:F12").NumberFormat) = "0.0%")

                'セル[G12]　将来の自動更新に備えて
                re.AddResult(clsOfficeQuest.BeginWith(sheet.Range("G12").Formula, ""))

            Else
                re.AddResult(False)
            End If

        Catch ex As Exception
            ' Any exception, such as the file missing at fileName or a COM failure, is recorded as
            ' a failure instead of reaching the caller.
            re.AddResult(False)
        End Try

        Return re.IsRight
    End Function
End Class

Public Class Q2_20
    Inherits Q2Base
    'Book: mogi2-kadai4
    Protected Overrides Function Mark() As Boolean
        Dim re As New clsResult
        Try
            ' No file is opened here. The sheet is looked up in the workbook that is currently
            ' active.
            Dim indexOfSheet As Integer = Me.findSheetNumber("上期申込者数")
            If indexOfSheet > 0 Then
                Dim wb As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel._Worksheet = wb.Sheets(indexOfSheet)
                'Sheet[上期申込者数]　 オートシェイプ[人気第１位]
                Dim chobs As Excel.ChartObjects = sheet.ChartObjects
                ' Only the first chart object is examined. If the sheet has no chart, Item(1)
                ' throws and the Catch records the failure.
                Dim chob As Excel.ChartObject = chobs.Item(1)
                ' This exit returns False directly and skips re, so a second shape fails the task
                ' before any other check runs.
                If chob.Chart.Shapes.Count <> 1 Then
                    'chartのオートシェイプは１つだけ
                    Return False
                End If
                Dim shape As Excel.Shape = chob.Chart.Shapes.Item(1)

                'オートシェイプは「四角形吹き出し」
                re.AddResult(shape.AutoShapeType = Office.MsoAutoShapeType.msoShapeRectangularCallout)
                ' TextFrame2 gives the Office text range of the shape. The text check accepts both
                ' the full-width and the half-width digit 1.
                Dim Text As String = shape.TextFrame2.TextRange.Text
                'オートシェイプのテキスト「人気第１位」
                re.AddResult(Text = "人気第１位" Or Text = "人気第1位")

                '左上隅がグラフの左上隅から右へ150ポイント、下に100ポイント
                Dim OSTop, OSLeft As Single
                OSTop = shape.Top
                ' Top and Left are bounded only from below here. Their upper limits come from the
                ' bottom and right edge checks further down.
                re.AddResult(91.999054F <= OSTop)
                OSLeft = shape.Left
                re.AddResult(141.99985F <= OSLeft)

                '高さが20～50ポイント
                Dim OSHeight As Single = shape.Height
                ' Both height bounds are inclusive, so a value exactly at either limit passes.
                re.AddResult(18.75094F <= OSHeight)
                re.AddResult(OSHeight <= 48.75189F)

                '幅は70～259ポイント
                Dim OSWidth As Single = shape.Width
                re.AddResult(69.7504F <= OSWidth)
                re.AddResult(OSWidth <= 258.7501F)

                'オートシェイプがグラフエリアの外にない
                Dim OSBottom, OSRight As Single
                ' Top 100 and Height 40 give a bottom edge of 140, within 158. Left 150 and Width
                ' 200 give a right edge of 350, within 467.75.
                OSBottom = OSTop + OSHeight
                re.AddResult(OSBottom <= 158.0F)
                OSRight = OSLeft + OSWidth
                re.AddResult(OSRight <= 467.74994F)
                ' A normal run returns here from inside the Try, so the final Return is reached
                ' only after an exception.
                Return re.IsRight
            Else
                Return False
            End If

        Catch ex As Exception
            re.AddResult(False)
        End Try

        Return re.IsRight
    End Function
End Class
