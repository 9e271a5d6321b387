' Grades an AVERAGE formula on "進捗管理". E5 must average column F of 課題別得点 over one of two accepted
' ranges. The neighbouring cells E4, D5 and F5 must not start with =AVERAGE.
Imports Microsoft.Office.Interop

Public Class Q1_37 : Inherits Q1Base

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
                Dim book As Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim sheet As Excel.Worksheet = book.Sheets(shIndex)

                ' Both F3:F18 and F3:F13 are accepted; any other range fails this check.
                clsR.AddResult(clsExcelQuest.CompFormula(sheet.Range("E5").Formula, "=AVERAGE(課題別得点!F3:F18)") _
                                Or clsExcelQuest.CompFormula(sheet.Range("E5").Formula, "=AVERAGE(課題別得点!F3:F13)"))
                ' These neighbour checks fail an answer in which the formula was also entered or
                ' filled into cells around E5.
                clsR.AddResult(Not clsOfficeQuest.BeginWith(sheet.Range("E4").Formula, "=AVERAGE"))
                clsR.AddResult(Not clsOfficeQuest.BeginWith(sheet.Range("D5").Formula, "=AVERAGE"))
                clsR.AddResult(Not clsOfficeQuest.BeginWith(sheet.Range("F5").Formula, "=AVERAGE"))

            Else
                clsR.AddResult(False)
            End If

        Catch ex As Exception
            clsR.AddResult(False)
        End Try

        Return clsR.IsRight
    End Function

End Class
