' Grades a CONCATENATE formula on "進捗管理". A9 must join A5, a fixed text and C5, and neither A8
' above nor B9 beside it may hold a CONCATENATE formula.
Imports Microsoft.Office.Interop

Public Class Q1_39 : Inherits Q1Base

    Public Overrides Sub BeforeOpen(Optional isRestore As Boolean = False)
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub
    Protected Overrides Function Mark() As Boolean
        Dim clsR As New clsResult
        Try

            Dim shIndex As Integer
            shIndex = findSheetNumber("進捗管理")
            If 0 < shIndex Then
                Dim sheet As Excel.Worksheet = _Excel.App.ActiveWorkbook.Sheets(shIndex)
                ' The doubled quotes embed the literal text as the middle argument, so the
                ' expected formula has three arguments.
                clsR.AddResult(clsExcelQuest.CompFormula(sheet.Range("A9").Formula, "=CONCATENATE(A5,""の未提出は"",C5)"))
                clsR.AddResult(Not clsOfficeQuest.BeginWith(sheet.Range("A8").Formula, "=CONCATENATE"))
                clsR.AddResult(Not clsOfficeQuest.BeginWith(sheet.Range("B9").Formula, "=CONCATENATE"))

            Else
                clsR.AddResult(False)
            End If

        Catch ex As Exception
            clsR.AddResult(False)
        End Try

        Return clsR.IsRight
    End Function

End Class
