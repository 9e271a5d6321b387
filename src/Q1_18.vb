' Checks 売上一覧 after the hidden columns are shown again. Column F must still be hidden while E and
' G are visible, and the workbook's built-in Author property must be empty. BeforeOpen closes the
' office application before the base open runs.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports VBIDE = Microsoft.Vbe.Interop
Imports System.Runtime.InteropServices


''' <summary>
''' 必須 47 売上一覧の非表示列を再表示して、余分なデータを削除する
''' </summary>
Public Class Q1_18
    Inherits Q1Base

    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        _Excel.CloseOffice(isReset:=False)
        ' False is passed explicitly, whatever isRestore the caller supplied.
        MyBase.BeforeOpen(False)
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult

        Try
            Dim shtNo As Integer = findSheetNumber("売上一覧")
            If 1 <= shtNo Then
                Dim objWorkBook As Workbook
                objWorkBook = _Excel.App.ActiveWorkbook
                Dim objWorkSheet As Worksheet
                objWorkSheet = objWorkBook.Sheets(shtNo)

                ' Hidden is read on the whole column, so column F must stay hidden even though its
                ' neighbours are shown.
                ret.AddResult(objWorkSheet.Columns("F").Hidden)
                ret.AddResult(Not objWorkSheet.Columns("E").Hidden)
                ret.AddResult(Not objWorkSheet.Columns("G").Hidden)
                ret.AddResult(clsExcelQuest.GetDocumentPropertyValue(objWorkBook.BuiltinDocumentProperties, "Author") = "")

            Else
                ret.AddResult(False)
            End If
        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function


End Class
