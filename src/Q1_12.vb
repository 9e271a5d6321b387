' Reopens the second practice workbook from the study folder on the desktop and checks the first
' table on 販売店別売上. After confirming the active workbook's name, Mark compares the table's range
' and style with the expected values. It also checks each table-style option against the expected
' on/off pattern, recording every comparison in clsResult.
Imports Microsoft.Office.Interop

Public Class Q1_12
    Inherits Q1Base
    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim rs As New clsResult()
        Dim strFolder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory),
            clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim strFile = IO.Path.Combine(strFolder, "mogi1-kadai3.xlsx")
        ' Closing and reopening makes the checks read the file at strFile rather than whatever
        ' workbook was active.
        _App.CloseFile()
        _App.OpenFile(strFile)
        Try
            rs.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi1-kadai3.xlsx")

            Dim sheetno = Me.findSheetNumber("販売店別売上")
            If sheetno > 0 Then
                With _Excel.App.ActiveWorkbook
                    With CType(.Sheets(sheetno), Excel._Worksheet)
                        If .ListObjects.Count > 0 Then
                            Dim rng = .ListObjects(1).Range
                            ' A3:G34 is a header in row 3 plus 31 data rows, with no totals row.
                            rs.AddResult(rng.Address = .Range("A3:G34").Address)
                            rs.AddResult(CType(rng.ListObject.TableStyle, Excel.TableStyle).Name = "TableStyleLight20")
                            rs.AddResult(.Range("A3:G34").ListObject.ShowHeaders)
                            ' Expected options: headers, last column, banded rows and filter
                            ' buttons on; totals row, first column and banded columns off. The
                            ' negated lines pass only when their option is off.
                            rs.AddResult(Not .Range("A3:G34").ListObject.ShowTotals)
                            rs.AddResult(Not .Range("A3:G34").ListObject.ShowTableStyleFirstColumn)
                            rs.AddResult(.Range("A3:G34").ListObject.ShowTableStyleLastColumn)
                            rs.AddResult(.Range("A3:G34").ListObject.ShowTableStyleRowStripes)
                            rs.AddResult(Not .Range("A3:G34").ListObject.ShowTableStyleColumnStripes)
                            rs.AddResult(.Range("A3:G34").ListObject.ShowAutoFilterDropDown)
                        Else
                            ' A sheet without any table records False.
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
