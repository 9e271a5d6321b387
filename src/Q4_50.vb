' Passes when the active workbook's built-in Title property equals "競技成績". The open hook calls
' CloseOffice(False) before running the base hook that sets up the typed-URL helper.
Imports Microsoft.Office.Interop
Public Class Q4_50
    Inherits Q4Base
    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult

        Try
            Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
            result.AddResult(clsExcelQuest.GetDocumentPropertyValue(book.BuiltinDocumentProperties, "Title") = "競技成績")
        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function

End Class
