' Checks that cell B4 on 進捗管理 counts submission dates with one of several accepted formulas.
' BeforeOpen closes Office before the base preparation runs. Mark reads B4's formula and records a
' single result, which is true when clsExcelQuest.CompFormula matches any candidate.
Imports Microsoft.Office.Interop

Public Class Q1_07
    Inherits Q1Base
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' CloseOffice(False) runs first, and the base call always receives False whatever isRestore
    ''' was passed in.
    ''' </summary>
    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim rs As New clsResult()

        Try
            Dim sheetno = Me.findSheetNumber("進捗管理")
            If sheetno > 0 Then
                With _Excel.App.ActiveWorkbook
                    With CType(.Sheets(sheetno), Excel._Worksheet)
                        ' The candidates cover COUNT, COUNTA, COUNTIF and COUNTIFS. Each uses
                        ' either the structured reference デッサン[提出日] or a range on 課題別得点, with
                        ' relative or row-absolute rows. VB's Or does not short-circuit, so every
                        ' comparison runs and B4's Formula is read once per candidate. The whole
                        ' expression makes only one AddResult.
                        rs.AddResult(clsExcelQuest.CompFormula(CStr(.Range("B4").Formula), "=COUNT(デッサン[提出日])") _
                                Or clsExcelQuest.CompFormula(CStr(.Range("B4").Formula), "=COUNT(課題別得点!C4:C19)") _
                                Or clsExcelQuest.CompFormula(CStr(.Range("B4").Formula), "=COUNT(課題別得点!C$4:C$19)") _
                                Or clsExcelQuest.CompFormula(CStr(.Range("B4").Formula), "=COUNTIF(デッサン[提出日],"">0"")") _
                                Or clsExcelQuest.CompFormula(CStr(.Range("B4").Formula), "=COUNTIF(課題別得点!B4:B19,"">0"")") _
                                Or clsExcelQuest.CompFormula(CStr(.Range("B4").Formula), "=COUNTIF(課題別得点!B$4:B$19,"">0"")") _
                                Or clsExcelQuest.CompFormula(CStr(.Range("B4").Formula), "=COUNTIFS(デッサン[提出日],"">0"")") _
                                Or clsExcelQuest.CompFormula(CStr(.Range("B4").Formula), "=COUNTIFS(課題別得点!C4:C19,"">0"")") _
                                Or clsExcelQuest.CompFormula(CStr(.Range("B4").Formula), "=COUNTA(デッサン[提出日])") _
                                Or clsExcelQuest.CompFormula(CStr(.Range("B4").Formula), "=COUNTA(課題別得点!C4:C19)") _
                                Or clsExcelQuest.CompFormula(CStr(.Range("B4").Formula), "=COUNTA(課題別得点!C$4:C$19)") _
                                Or clsExcelQuest.CompFormula(CStr(.Range("B4").Formula), "=COUNTIF(課題別得点!C4:C19,"">0"")"))

                    End With
                End With
            Else
                ' A missing sheet is recorded as a False result.
                rs.AddResult(False)
            End If
        Catch ex As Exception
            ' Any exception while reading or casting the formula is recorded as False.
            rs.AddResult(False)
        End Try

        Return rs.IsRight
    End Function

End Class
