' Reopens the first practice workbook from the study folder on the desktop and checks cell
' indentation on the 進捗管理 sheet. Mark closes whatever file _App holds, opens the file at the built
' path, records each check in a clsResult and returns its IsRight verdict.
Imports Microsoft.Office.Interop

Public Class Q1_06
    Inherits Q1Base
    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim rs As New clsResult()
        Dim strFolder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory),
                clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim strFile = IO.Path.Combine(strFolder, "mogi1-kadai2.xlsx")
        ' Closing before opening makes the checks run on the workbook loaded from strFile, and the
        ' name check below confirms it is the active one.
        _App.CloseFile()
        _App.OpenFile(strFile)

        Try
            rs.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi1-kadai2.xlsx")
            Dim sheetno = Me.findSheetNumber("進捗管理")
            If sheetno > 0 Then
                With _Excel.App.ActiveWorkbook
                    With CType(.Sheets(sheetno), Excel._Worksheet)
                        ' Rows 4 to 6 give nine results: column A must be indented two levels and
                        ' left aligned, while column B must have no indent.
                        For row As Long = 4 To 6
                            rs.AddResult(CInt(.Range("A" & row).IndentLevel) = 2)
                            rs.AddResult(CInt(.Range("A" & row).HorizontalAlignment) = Excel.XlHAlign.xlHAlignLeft)
                            rs.AddResult(CInt(.Range("B" & row).IndentLevel) = 0)
                        Next
                        ' A3 and A7 sit just outside the block, so an indent that spreads beyond
                        ' rows 4 to 6 is caught.
                        rs.AddResult(CInt(.Range("A3").IndentLevel) = 0)
                        rs.AddResult(CInt(.Range("A7").IndentLevel) = 0)
                    End With
                End With
            Else
                rs.AddResult(False)
            End If
        Catch ex As Exception
            ' Any COM or cast failure is recorded as one False result instead of escaping Mark.
            rs.AddResult(False)
        End Try

        Return rs.IsRight
    End Function


End Class
