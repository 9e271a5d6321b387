' Checks a text-file import. BeforeProject copies 店舗.txt from resource folder 1 into the study
' folder on the desktop, and AfterProject deletes it again. Mark reopens the saved
' mogi1-kadai4.xlsx from that same folder and reads the 売上 sheet. For product D05-S-BLU, only rows
' whose store is KJ may have a quantity of 2. The study folder path is built the same way in all
' three methods, so a change to one must be repeated in the others.
Imports Microsoft.Office.Interop.Excel

''' <summary>
''' 必須 48 テキストデータをブックに取り込む
''' </summary>
''' <remarks>他のブックは全て閉じる</remarks>
Public Class Q1_19
    Inherits Q1Base

    ''' <summary>
    ''' Places 店舗.txt in the study folder for the learner to import. A copy left by an earlier
    ''' run is overwritten.
    ''' </summary>
    Public Overrides Sub BeforeProject()
        Dim targetFolderPath As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim resFolderPath As String = clsMosBase.GetResourcesFolderPath(1)
        Dim targetFilePath As String = System.IO.Path.Combine(targetFolderPath, "店舗.txt")
        Dim resFilePath As String = System.IO.Path.Combine(resFolderPath, "店舗.txt")

        System.IO.File.Copy(resFilePath, targetFilePath, True)
    End Sub

    ''' <summary>
    ''' Removes the copied file.
    ''' </summary>
    Public Overrides Sub AfterProject()
        Dim targetFolderPath As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim targetFilePath As String = System.IO.Path.Combine(targetFolderPath, "店舗.txt")
        ' File.Delete does not raise an error when the file is already absent.
        System.IO.File.Delete(targetFilePath)

    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult

        Try

            Dim tgtDir As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim xlsFilePath As String = System.IO.Path.Combine(tgtDir, "mogi1-kadai4.xlsx")

            ' The open workbook is closed and the file on disk is reopened, so the file as saved
            ' is what gets graded.
            _App.CloseFile()
            _App.OpenFile(xlsFilePath)
            Dim shtNo As Integer = findSheetNumber("売上")
            If 1 <= shtNo Then
                Dim objWorkSheet As Worksheet
                Dim objWorkBook As Workbook
                objWorkBook = _Excel.App.ActiveWorkbook
                objWorkSheet = objWorkBook.Sheets(shtNo)
                Dim rowPos As Integer
                rowPos = 2
                ' Rows are scanned from row 2 until column F is blank. CStr of an empty cell's
                ' Nothing value gives "", which ends the loop.
                While Not CStr(objWorkSheet.Range("F" & rowPos.ToString).Value) = ""
                    If (CStr(objWorkSheet.Range("C" & rowPos.ToString).Value) = "D05-S-BLU") Then
                        If CStr(objWorkSheet.Range("B" & rowPos.ToString).Value) = "KJ" Then
                            ' A non-numeric F makes CInt raise an exception, which the Catch
                            ' records as a failure.
                            ret.AddResult(CInt(objWorkSheet.Range("F" & rowPos.ToString).Value) = 2)
                        Else
                            ' For example, a D05-S-BLU row for another store with quantity 2
                            ' fails, while the same row with quantity 3 passes.
                            ret.AddResult(Not CInt(objWorkSheet.Range("F" & rowPos.ToString).Value) = 2)
                        End If
                    End If
                    rowPos += 1
                End While

            Else
                ret.AddResult(False)
            End If
        Catch ex As Exception
            ret.AddResult(False)
        End Try

        Return ret.IsRight
    End Function


End Class
