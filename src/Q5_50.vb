''' <summary>
''' Checks the active workbook's built-in Title and Subject properties against fixed texts, reading
''' each one through GetDocumentPropertyValue. Each comparison is one clsResult entry, and any
''' exception records False.
''' </summary>
Public Class Q5_50
    Inherits Q5Base
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim book = _Excel.App.ActiveWorkbook
            result.AddResult(GetDocumentPropertyValue(book.BuiltinDocumentProperties, "Title") = "売上報告")
            result.AddResult(GetDocumentPropertyValue(book.BuiltinDocumentProperties, "Subject") = "石垣水族館店")
        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function

End Class
