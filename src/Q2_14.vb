' Marks the right header of 売上一覧 in mogi2-kadai3.xlsx. The file is closed and reopened from the
' study folder inside the Try, so a failure to open it is recorded as a failed check.
Imports Microsoft.Office.Interop

Public Class Q2_14
    Inherits Q2Base

    Protected Overrides Function Mark() As Boolean
        Const TITLE_SHEET_NAME As String = "売上一覧"
        Dim ret As New clsResult

        Try
            Dim bookPath As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim fn As String = System.IO.Path.Combine(bookPath, "mogi2-kadai3.xlsx")

            _App.CloseFile()
            _App.OpenFile(fn)

            'シートの取得
            Dim sheetNum As Integer = findSheetNumber(TITLE_SHEET_NAME)
            If sheetNum > 0 Then
                With _Excel.App
                    Dim wb As Excel.Workbook = .ActiveWorkbook
                    Dim sheet As Excel.Worksheet = wb.Sheets(sheetNum)

                    'No36
                    ret.AddResult(sheet.PageSetup.RightHeader = "&""-,太字""&KFF0000社外秘")
                End With
            Else
                ret.AddResult(False)
            End If

        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function
End Class
