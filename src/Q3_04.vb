' Grades one task on the sheet found by findSheetNumber: cell K2 must hold an average over the
' sale-price column, and the cells around it must not. BeforeOpen first closes the running Office
' instance, then runs the base open logic.
Imports Microsoft.Office.Interop

Public Class Q3_04
    Inherits Q3Base

    ''' <summary>
    ''' The isRestore argument is not passed on, and the base method is always called with False.
    ''' </summary>
    Public Overrides Sub BeforeOpen(Optional isRestore As Boolean = False)
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim i = findSheetNumber("売上")
            If i > 0 Then
                Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet = CType(book.Sheets(i), Excel._Worksheet)

                ' Either the table's structured column reference or the plain range K5:K411 is
                ' accepted, compared through CompFormula.
                result.AddResult(
                    clsExcelQuest.CompFormula(CStr(sheet.Range("K2").Formula), "=AVERAGE(売上[売上価格])") Or
                    clsExcelQuest.CompFormula(CStr(sheet.Range("K2").Formula), "=AVERAGE(K5:K411)"))
                ' The four neighbours K1, K3, J2 and L2 are checked so that the average is
                ' accepted only when it sits in K2 itself.
                result.AddResult(Not clsOfficeQuest.BeginWith(CStr(sheet.Range("K1").Formula), "=AVERAGE"))
                result.AddResult(Not clsOfficeQuest.BeginWith(CStr(sheet.Range("K3").Formula), "=AVERAGE"))
                result.AddResult(Not clsOfficeQuest.BeginWith(CStr(sheet.Range("J2").Formula), "=AVERAGE"))
                result.AddResult(Not clsOfficeQuest.BeginWith(CStr(sheet.Range("L2").Formula), "=AVERAGE"))
            Else
                result.AddResult(False)
            End If

        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function

End Class
