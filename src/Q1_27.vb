' Reopens mogi1-kadai6.xlsx and checks column H on the sheets 10月 and 11月. Each loop pass handles
' one sheet: c supplies the month number in the sheet name and Mx(i) the last data row, so 10月 is
' checked through row 27 and 11月 through row 24. Every data cell must multiply G on its own row by
' K2 with K's row fixed, and the cell just below the data must be empty.
Option Strict Off
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal

Public Class Q1_27
    Inherits Q1Base
    Protected Overrides Function Mark() As Boolean
        '初期ファイル
        Dim filePath As String
        Dim destinationFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        filePath = IO.Path.Combine(destinationFolder, "mogi1-kadai6.xlsx")

        'ファイルが開かれていたら一度閉じる
        _App.CloseFile()

        'ファイルを開く
        _App.OpenFile(filePath)

        Dim ret As New clsResult

        Try
            '採点ファイルが開かれている事
            ret.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi1-kadai6.xlsx")

            ' i is never assigned, so it starts at 0 and the loop runs only for i = 0 and i = 1.
            Dim i As Integer
            Dim c As Integer = 10
            Dim Mx() As Integer = {27, 24}
            Do While i <= 1
                Dim index As Integer = findSheetNumber(c & "月")
                'シートがないとアウト
                If index <= 0 Then
                    ' A missing sheet fails the whole mark at once and discards any results
                    ' already recorded.
                    Return False
                End If
                Dim ws As Excel._Worksheet
                With _Excel.App.ActiveWorkbook
                    ws = .Sheets(index)
                    Dim j As Integer
                    For j = 2 To Mx(i)
                        ' A range such as "H5:H5" names a single cell, whose formula is compared
                        ' against eight accepted spellings.
                        Dim CellDataName As String = "H" & j & ":H" & j
                        Dim cellFormula As String = ws.Range(CellDataName).Formula.ToString
                        ' The accepted forms put G and K$2 in either order, each with or without a
                        ' $ before the column letter. For example, row 5 accepts both =G5*K$2 and
                        ' =$K$2*$G5.
                        ret.AddResult(clsExcelQuest.CompFormula(cellFormula, "=G" & j & "*K$2") Or clsExcelQuest.CompFormula(cellFormula, "=G" & j & "*$K$2") Or clsExcelQuest.CompFormula(cellFormula, "=$G" & j & "*K$2") Or clsExcelQuest.CompFormula(cellFormula, "=$G" & j & "*$K$2") Or clsExcelQuest.CompFormula(cellFormula, "=K$2*G" & j) Or clsExcelQuest.CompFormula(cellFormula, "=$K$2*G" & j) Or clsExcelQuest.CompFormula(cellFormula, "=K$2*$G" & j) Or clsExcelQuest.CompFormula(cellFormula, "=$K$2*$G" & j))
                    Next j
                End With
                Dim nn As Integer = Mx(i) + 1
                Dim CellName As String = "H" & nn & ":H" & nn
                ' 空白の有無
                Dim bflg As Boolean
                ' An empty cell's Value comes back through interop as Nothing. This checks that
                ' the formulas stop at row Mx(i): row 28 must be empty on 10月 and row 25 on 11月.
                bflg = IsNothing(ws.Range(CellName).[Value])
                ret.AddResult(bflg)

                c += 1
                i += 1
            Loop
        Catch ex As Exception
            ret.AddResult(False)
        End Try
        Return ret.IsRight

    End Function
End Class
