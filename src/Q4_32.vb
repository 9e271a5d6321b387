' Reopens mogi4-kadai7.xlsx from the study folder and grades the chart work on the "集計" sheet.
' Chart shapes are counted first. Only when exactly two exist is the first of them checked for
' visibility and for the formula of its first series.
Imports Excel = Microsoft.Office.Interop.Excel
Imports Core = Microsoft.Office.Core

'グラフの作成
Public Class Q4_32
    Inherits Q4Base

    'Excelファイルを採点する
    Protected Overrides Function Mark() As Boolean
        Dim strFileName As String
        Dim objResult As New clsResult

        'Excelファイルを開く
        Dim studyFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        strFileName = IO.Path.Combine(studyFolder, "mogi4-kadai7.xlsx")
        ' Closing and reopening makes the checks read the saved file on disk.
        _App.CloseFile()
        _App.OpenFile(strFileName)

        Try
            With _Excel.App.ActiveWorkbook
                objResult.AddResult(.Name = "mogi4-kadai7.xlsx")
            End With

            'シート「集計」を確認
            Dim sn集計 As Integer = findSheetNumber("集計")
            If sn集計 > 0 Then
                With DirectCast(_Excel.App.ActiveWorkbook.Sheets(sn集計), Excel.Worksheet)
                    ' Only shapes of type msoChart are counted, so pictures or other shapes on the
                    ' sheet do not affect the required count of two.
                    Dim chartCount As Integer = 0  '対象のグラフの数を数える
                    If .Shapes.Count > 0 Then
                        For i As Integer = 1 To .Shapes.Count
                            If .Shapes.Item(i).Type = Core.MsoShapeType.msoChart Then
                                chartCount += 1
                            End If
                        Next i
                    End If

                    'グラフが2つ存在しなければチェックしない
                    If .Shapes.Count > 0 And chartCount = 2 Then
                        For i As Integer = 1 To .Shapes.Count
                            If .Shapes.Item(i).Type = Core.MsoShapeType.msoChart Then
                                '表示の状態
                                objResult.AddResult(CInt(.Shapes.Item(i).Visible) = Core.MsoTriState.msoTrue)

                                'SERIES関数を取得
                                Dim cht As Excel.Chart = DirectCast(.Shapes.Item(i).OLEFormat.Object, Excel.ChartObject).Chart
                                ' CompFormula compares the series formula with the expected one:
                                ' the series name from B4, categories from I3:N3, values from
                                ' I4:N4 and plot order 1.
                                objResult.AddResult(clsExcelQuest.CompFormula(DirectCast(cht.SeriesCollection(1), Excel.Series).Formula, "=SERIES(集計!$B$4,集計!$I$3:$N$3,集計!$I$4:$N$4,1)"))
                                ' Exit For stops after the first chart, so the second chart's
                                ' series is never examined.
                                Exit For
                            End If
                        Next i
                    Else
                        objResult.AddResult(False)
                    End If
                End With
            Else
                objResult.AddResult(False)
            End If

        Catch ex As Exception
            objResult.AddResult(False)
        End Try

        Return objResult.IsRight

    End Function

End Class
