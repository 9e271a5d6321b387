' Marks a COUNTIF task on the 試験結果 sheet. I2 must count the cells in H5:H44 that are 280 or more,
' and three neighbouring cells must not hold such a formula. BeforeOpen closes Office before the
' base setup, and a missing sheet or any exception records False.
Imports Microsoft.Office.Interop

Public Class Q3_20
    Inherits Q3Base

    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        Call _Excel.CloseOffice(False)
        ' The base call always receives False, whatever isRestore was passed.
        MyBase.BeforeOpen(False)
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        Try
            Dim sheetNumber As Integer = findSheetNumber("試験結果")
            If sheetNumber > 0 Then
                With _Excel.App.ActiveWorkbook
                    ' The next check accepts five spellings for I2: COUNTIF with relative,
                    ' absolute or sheet-qualified ranges, and COUNTIFS with relative or absolute
                    ' ranges. The doubled quotes in each literal produce the criterion text
                    ' ">=280".
                    Dim ws As Excel.Worksheet = CType(.Sheets(sheetNumber), Excel.Worksheet)
                    'formula
                    result.AddResult(clsExcelQuest.CompFormula(ws.Range("I2").Formula, "=COUNTIF(H5:H44,"">=280"")") Or
                                      clsExcelQuest.CompFormula(ws.Range("I2").Formula, "=COUNTIF($H$5:$H$44,"">=280"")") Or
                                      clsExcelQuest.CompFormula(ws.Range("I2").Formula, "=COUNTIFS($H$5:$H$44,"">=280"")") Or
                                      clsExcelQuest.CompFormula(ws.Range("I2").Formula, "=COUNTIFS(H5:H44,"">=280"")") Or
                                      clsExcelQuest.CompFormula(ws.Range("I2").Formula, "=COUNTIF(試験結果!H5:H44,"">=280"")"))
                    ' H2, J2 and I3 surround I2, so a COUNTIF formula copied into any of them
                    ' fails these checks.
                    result.AddResult(Not clsOfficeQuest.BeginWith(ws.Range("H2").Formula, "=COUNTIF"))
                    result.AddResult(Not clsOfficeQuest.BeginWith(ws.Range("J2").Formula, "=COUNTIF"))
                    result.AddResult(Not clsOfficeQuest.BeginWith(ws.Range("I3").Formula, "=COUNTIF"))
                End With

            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function

End Class
