' Checks the per-store sales formula in every data row of column E on 販売店別売上. BeforeOpen closes
' Office before the base preparation runs. For each row from 4 to 34, Mark builds twelve accepted
' SUMIF or SUMIFS variants and records one result per row. That result is true when CompFormula
' matches any variant.
Imports Microsoft.Office.Interop

Public Class Q1_13
    Inherits Q1Base
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' isRestore is ignored, and the base always receives False after Office is closed.
    ''' </summary>
    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        _Excel.CloseOffice(False)
        MyBase.BeforeOpen(False)
    End Sub
    Protected Overrides Function Mark() As Boolean
        Dim rs As New clsResult()

        Try
            Dim sheetno = Me.findSheetNumber("販売店別売上")
            If sheetno > 0 Then
                With _Excel.App.ActiveWorkbook
                    With CType(.Sheets(sheetno), Excel._Worksheet)
                        ' Rows 4 to 34 give 31 results, one per row, so each row's formula is
                        ' judged on its own.
                        For row = 4 To 34
                            Dim frm As String = .Range("E" & row).Formula
                            Dim str() As String
                            ' ReDim str(11) gives twelve slots, indices 0 to 11, which the loop
                            ' covers through str.Length - 1.
                            ReDim str(11)
                            ' The variants differ in three ways: SUMIF versus SUMIFS argument
                            ' order, fully absolute versus row-absolute ranges on 売上一覧, and a
                            ' criterion given as [@販売店コード], as $A plus the row, or as A plus the
                            ' row.
                            str(0) = "=SUMIF(売上一覧!$C$4:$C$500,[@販売店コード],売上一覧!$G$4:$G$500)"
                            str(1) = "=SUMIF(売上一覧!C$4:C$500,[@販売店コード],売上一覧!G$4:G$500)"
                            ' The row number is built into the text, so for row 5 this candidate
                            ' reads =SUMIF(売上一覧!$C$4:$C$500,$A5,売上一覧!$G$4:$G$500).
                            str(2) = "=SUMIF(売上一覧!$C$4:$C$500,$A" & row.ToString & ",売上一覧!$G$4:$G$500)"
                            str(3) = "=SUMIF(売上一覧!C$4:C$500,$A" & row.ToString & ",売上一覧!G$4:G$500)"
                            str(4) = "=SUMIF(売上一覧!$C$4:$C$500,A" & row.ToString & ",売上一覧!$G$4:$G$500)"
                            str(5) = "=SUMIF(売上一覧!C$4:C$500,A" & row.ToString & ",売上一覧!G$4:G$500)"
                            str(6) = "=SUMIFS(売上一覧!$G$4:$G$500,売上一覧!$C$4:$C$500,[@販売店コード])"
                            str(7) = "=SUMIFS(売上一覧!G$4:G$500,売上一覧!C$4:C$500,[@販売店コード])"
                            str(8) = "=SUMIFS(売上一覧!$G$4:$G$500,売上一覧!$C$4:$C$500,$A" & row.ToString & ")"
                            str(9) = "=SUMIFS(売上一覧!G$4:G$500,売上一覧!C$4:C$500,$A" & row.ToString & ")"
                            str(10) = "=SUMIFS(売上一覧!$G$4:$G$500,売上一覧!$C$4:$C$500,A" & row.ToString & ")"
                            str(11) = "=SUMIFS(売上一覧!G$4:G$500,売上一覧!C$4:C$500,A" & row.ToString & ")"
                            Dim bln As Boolean = False
                            ' bln accumulates with Or, so every candidate is compared and a single
                            ' match makes the row pass.
                            For i = 0 To str.Length - 1
                                Dim bln2 As Boolean = clsExcelQuest.CompFormula(frm, str(i))
                                bln = bln Or bln2
                            Next
                            rs.AddResult(bln)
                        Next
                    End With
                End With
            Else
                rs.AddResult(False)
            End If
        Catch ex As Exception
            rs.AddResult(False)
        End Try

        Return rs.IsRight
    End Function

End Class
