''' <summary>
''' Checks that the active workbook's built-in Title property reads 営業所別売上, after BeforeOpen closes
''' Office ahead of the base preparation.
''' </summary>
Public Class Q3_13
    Inherits Q3Base

    Public Overrides Sub BeforeOpen(Optional isRestore As Boolean = False)
        ' isRestore is not used; False is always passed on.
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As clsResult = New clsResult

        Try
            Dim objBook As Microsoft.Office.Interop.Excel.Workbook
            objBook = _Excel.App.ActiveWorkbook
            result.AddResult(clsExcelQuest.GetDocumentPropertyValue(objBook.BuiltinDocumentProperties, "Title") = "営業所別売上")
        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function
End Class
