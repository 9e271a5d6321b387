' Checks the totals row, style and number format of the table at I3:K20 on 課題別得点. Mark takes the
' third ListObject on the sheet and reaches the same table again through
' Range("I3:K19").ListObject. Each property test is recorded in clsResult.
Imports Microsoft.Office.Interop

Public Class Q1_11
    Inherits Q1Base
    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim rs As New clsResult()

        Try
            Dim sheetno = Me.findSheetNumber("課題別得点")
            If sheetno > 0 Then
                With _Excel.App.ActiveWorkbook
                    With CType(.Sheets(sheetno), Excel._Worksheet)
                        If .ListObjects.Count > 0 Then
                            Dim rng = .ListObjects(3).Range
                            ' I3:K20 holds the header in row 3, the data in rows 4 to 19 and the
                            ' totals row in row 20.
                            rs.AddResult(rng.Address = .Range("I3:K20").Address)
                            rs.AddResult(.Range("I3:K19").ListObject.ShowTotals)
                            ' The 得点 column must total as an average and the 提出日 column as a
                            ' variance.
                            rs.AddResult(.Range("I3:K19").ListObject.ListColumns("得点").TotalsCalculation = Excel.XlTotalsCalculation.xlTotalsCalculationAverage)
                            rs.AddResult(.Range("I3:K19").ListObject.ListColumns("提出日").TotalsCalculation = Excel.XlTotalsCalculation.xlTotalsCalculationVar)
                            rs.AddResult(CType(rng.ListObject.TableStyle, Excel.TableStyle).Name = "TableStyleMedium10")
                            ' J20 is the 得点 total cell, and any of the three one-decimal formats
                            ' passes.
                            rs.AddResult(CStr(.Range("J20").NumberFormat) = "0.0" Or CStr(.Range("J20").NumberFormat) = "0.0_ " Or _
                                         CStr(.Range("J20").NumberFormat) = "0.0_);[Red](0.0)")
                        Else
                            rs.AddResult(False)
                        End If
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
