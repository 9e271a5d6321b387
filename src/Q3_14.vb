''' <summary>
''' Sets up, marks and cleans up the picture-insertion exercise. BeforeProject places a copy of
''' fish.jpg in the study folder and AfterProject deletes it, so the image exists between those two
''' calls. Mark reopens mogi3-kadai3.xlsx from disk and requires exactly one picture on the 7月
''' sheet. Each of that picture's four edges must lie close to the matching edge of cell E2, with
''' each tolerance taken from the neighbouring row or column.
''' </summary>
Public Class Q3_14
    Inherits Q3Base

    ''' <summary>
    ''' Copies fish.jpg from resource folder 3 into the study folder for the exercise. A copy left
    ''' from an earlier run is overwritten.
    ''' </summary>
    Public Overrides Sub BeforeProject()
        Dim studyFolderPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory),
            clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim resourcesFolderPath As String = clsMosBase.GetResourcesFolderPath(3)
        Dim imageFileName As String = IO.Path.Combine(studyFolderPath, "fish.jpg")
        Dim resourceFileName As String = IO.Path.Combine(resourcesFolderPath, "fish.jpg")

        ' コピー
        IO.File.Copy(resourceFileName, imageFileName, True)
    End Sub

    ''' <summary>
    ''' Removes the copy made by BeforeProject; both build the same study-folder path.
    ''' </summary>
    Public Overrides Sub AfterProject()
        Dim studyFolderPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory),
            clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim imageFileName As String = IO.Path.Combine(studyFolderPath, "fish.jpg")

        ' ファイル削除
        IO.File.Delete(imageFileName)
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As clsResult = New clsResult
        Dim studyFolderPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory),
            clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim answerFileName As String = IO.Path.Combine(studyFolderPath, "mogi3-kadai3.xlsx")
        Dim path As String = ""

        ' Closing and reopening from disk makes the checks read the saved answer file.
        _App.CloseFile()
        _App.OpenFile(answerFileName)

        Try
            result.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi3-kadai3.xlsx")

            Dim sheetNum As Integer = findSheetNumber("7月")
            If sheetNum <= 0 Then
                result.AddResult(False)
            Else
                Dim objSheet As Microsoft.Office.Interop.Excel._Worksheet = _Excel.App.ActiveWorkbook.Sheets(sheetNum)

                If objSheet.Shapes.Count <= 0 Then
                    result.AddResult(False)
                Else
                    Dim shapeNum As Integer = 0
                    Dim pictureCount As Integer = 0

                    ' Scans every shape; shapeNum ends on the last picture found, which is the
                    ' only one when pictureCount is 1.
                    For c As Integer = 1 To objSheet.Shapes.Count Step 1
                        If objSheet.Shapes.Item(c).Type = Microsoft.Office.Core.MsoShapeType.msoPicture Then
                            shapeNum = c
                            pictureCount += 1
                        End If
                    Next

                    If shapeNum > 0 And pictureCount = 1 Then
                        ' xlsxをzipに解凍してxmlにする
                        path = clsExcelQuest.WriteExcelXML(_Excel.App)
                        ' An empty export path fails the mark at once; the Finally block still
                        ' runs.
                        If path.Length <= 0 Then Return False

                        ' 元の画像ファイル名を取得
                        Dim imageFileName As String = ""
                        If IO.File.Exists(path & "\xl\media\image1.png") Then
                            imageFileName = "xl\media\image1.png"
                        ElseIf IO.File.Exists(path & "\xl\media\image1.jpeg") Then
                            imageFileName = "xl\media\image1.jpeg"
                        ElseIf IO.File.Exists(path & "\xl\media\image1.jpg") Then
                            imageFileName = "xl\media\image1.jpg"
                        End If

                        ' 画像の高さと幅をセット
                        Dim topMargin As Double = (objSheet.Range("E1").Height) / 2
                        Dim leftMargin As Double = (objSheet.Range("D2").Width) / 2
                        Dim bottomMargin As Double = (objSheet.Range("E3").Height) / 2
                        Dim rightMargin As Double = (objSheet.Range("F2").Width) / 2

                        ' 画像オブジェクトの設定
                        Dim imgShape As Microsoft.Office.Interop.Excel.Shape = objSheet.Shapes.Item(shapeNum)

                        ' 画像のTopのチェック
                        result.AddResult(imgShape.Top >= (objSheet.Range("E2").Top() - topMargin))
                        result.AddResult(imgShape.Top <= (objSheet.Range("E2").Top() + topMargin))

                        ' 画像のLeftのチェック
                        result.AddResult(imgShape.Left >= (objSheet.Range("E2").Left() - leftMargin))
                        result.AddResult(imgShape.Left <= (objSheet.Range("E2").Left() + leftMargin))

                        ' 画像の下端のチェック
                        result.AddResult((imgShape.Top + imgShape.Height) >= (objSheet.Range("E2").Top() + objSheet.Range("E2").Height() - bottomMargin))
                        result.AddResult((imgShape.Top + imgShape.Height) <= (objSheet.Range("E2").Top() + objSheet.Range("E2").Height() + bottomMargin))

                        ' 画像の右チェック
                        result.AddResult((imgShape.Left + imgShape.Width) >= (objSheet.Range("E2").Left() + objSheet.Range("E2").Width() - rightMargin))
                        result.AddResult((imgShape.Left + imgShape.Width) <= (objSheet.Range("E2").Left() + objSheet.Range("E2").Width() + rightMargin))
                    Else
                        result.AddResult(False)
                    End If
                End If
            End If

        Catch ex As Exception
            result.AddResult(False)
        Finally
            ' Cleanup runs on every exit, including the early Return; path is still empty when no
            ' export took place.
            clsExcelQuest.DeleteExcelXML(path)
        End Try

        Return result.IsRight
    End Function
End Class
