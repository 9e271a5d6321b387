''' <summary>
''' Grades whether the active workbook's Author property has been cleared: BeforeOpen shuts Office
''' down and then runs the base opening, and Mark reads the built-in property through clsExcelQuest.
''' </summary>
Public Class Q4_35
    Inherits Q4Base
    ''' <summary>
    ''' ExcelとOfficeを終了する
    ''' </summary>
    ''' <param name="isRestore"></param>
    ''' <remarks></remarks>
    Public Overrides Sub BeforeOpen(Optional isRestore As Boolean = False)
        'Office終了
        _Excel.CloseOffice(False)
        '開く
        MyBase.BeforeOpen()
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()

        Try
            Dim targetBook As Microsoft.Office.Interop.Excel.Workbook = _Excel.App.ActiveWorkbook
            ' Passes only when the value read for Author equals an empty string.
            result.AddResult(clsExcelQuest.GetDocumentPropertyValue(
                targetBook.BuiltinDocumentProperties, "Author") = "")

        Catch ex As Exception
            ' Any error while reading the workbook or its properties is recorded as a failed
            ' check.
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function


End Class
