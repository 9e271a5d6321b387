' Marks a task that saves a workbook under a fixed name and fills a column with UPPER formulas.
' BeforeOpen closes Office before the base setup. Mark then reopens the saved file from the study
' folder on the desktop and checks the book name and the formulas in E4:E43 of the 生徒 sheet.
Imports Microsoft.Office.Interop

Public Class Q3_19
    Inherits Q3Base

    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        Call _Excel.CloseOffice(False)
        ' The base call always receives False, whatever isRestore was passed.
        MyBase.BeforeOpen(False)
    End Sub

#Region " Mark "

    protected Overrides Function Mark() As Boolean
        Dim result As New clsResult

        Dim studyFolder As String = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)

        Dim writePath As String = System.IO.Path.Combine(studyFolder, "mogi3-kadai4.xlsx")

        _App.CloseFile()
        ' This reopen sits outside the Try, so an exception from CloseFile or OpenFile leaves Mark
        ' instead of being recorded as False.
        _App.OpenFile(writePath)

        Try
            '-----------------------------
            ' Book Name
            '-----------------------------
            result.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi3-kadai4.xlsx")

            '-----------------------------
            ' 計算式の確認
            '-----------------------------
            Dim sheetNumber As Integer = findSheetNumber("生徒")
            If sheetNumber > 0 Then
                With _Excel.App.ActiveWorkbook
                    Dim ws As Excel.Worksheet = CType(.Sheets(sheetNumber), Excel.Worksheet)

                    For X As Long = 4 To 43
                        ' Three spellings are accepted per row; for X = 4 they are =UPPER(D4),
                        ' =UPPER($D4) and =UPPER(生徒!D4).
                        result.AddResult(clsExcelQuest.CompFormula(ws.Range("E" & CStr(X)).Formula, "=UPPER(D" & CStr(X) & ")") Or clsExcelQuest.CompFormula(ws.Range("E" & CStr(X)).Formula, "=UPPER($D" & CStr(X) & ")") Or clsExcelQuest.CompFormula(ws.Range("E" & CStr(X)).Formula, "=UPPER(生徒!D" & CStr(X) & ")"))
                    Next X

                End With
            Else
                result.AddResult(False)
            End If

        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight

    End Function
#End Region

End Class
