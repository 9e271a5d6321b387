''' <summary>
''' Marks the sparkline exercise by reopening the saved answer workbook mogi3-kadai2.xlsx from the
''' study folder and checking its sales-by-branch sheet. Every check goes into one clsResult, and
''' Mark returns its IsRight value; an exception caught at the end adds a failed result. The month
''' header row and the sparkline ranges are checked against two accepted layouts: one whose months
''' start in column C, and one shifted right by a column. Where 4月 appears in row 3 picks the
''' layout.
''' </summary>
Public Class Q3_08
    Inherits Q3Base

    Protected Overrides Function Mark() As Boolean
        Dim result As clsResult = New clsResult
        Dim studyFolderPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory),
            clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim answerFileName As String = IO.Path.Combine(studyFolderPath, "mogi3-kadai2.xlsx")

        ' The open workbook is closed and the answer file reopened from disk, so the checks read
        ' what was saved rather than the live session.
        _App.CloseFile()
        _App.OpenFile(answerFileName)

        Try
            ' A wrong name records a failure, but the remaining checks still run.
            result.AddResult(_Excel.App.ActiveWorkbook.Name = "mogi3-kadai2.xlsx")

            Dim sheetNum As Integer = findSheetNumber("営業所別売上")
            If sheetNum <= 0 Then
                result.AddResult(False)
            Else
                Dim objBook As Microsoft.Office.Interop.Excel.Workbook = _Excel.App.ActiveWorkbook
                Dim objSheet As Microsoft.Office.Interop.Excel._Worksheet = objBook.Sheets(sheetNum)

                Dim sparklineGroup As Microsoft.Office.Interop.Excel.SparklineGroup = Nothing
                ' Only the first sparkline group found within A1:R28 is examined; any others are
                ' ignored.
                sparklineGroup = objSheet.Range("A1:R28").SparklineGroups(1)

                ' With 4月 in C3, the months must run April to March across C3:N3; with it in D3,
                ' the same sequence is expected one column right, in D3:O3. If neither cell holds
                ' 4月, no header results are added.
                If objSheet.Range("C3").Text = "4月" Then
                    result.AddResult(objSheet.Range("D3").Text = "5月")
                    result.AddResult(objSheet.Range("E3").Text = "6月")
                    result.AddResult(objSheet.Range("F3").Text = "7月")
                    result.AddResult(objSheet.Range("G3").Text = "8月")
                    result.AddResult(objSheet.Range("H3").Text = "9月")
                    result.AddResult(objSheet.Range("I3").Text = "10月")
                    result.AddResult(objSheet.Range("J3").Text = "11月")
                    result.AddResult(objSheet.Range("K3").Text = "12月")
                    result.AddResult(objSheet.Range("L3").Text = "1月")
                    result.AddResult(objSheet.Range("M3").Text = "2月")
                    result.AddResult(objSheet.Range("N3").Text = "3月")
                ElseIf objSheet.Range("D3").Text = "4月" Then
                    result.AddResult(objSheet.Range("E3").Text = "5月")
                    result.AddResult(objSheet.Range("F3").Text = "6月")
                    result.AddResult(objSheet.Range("G3").Text = "7月")
                    result.AddResult(objSheet.Range("H3").Text = "8月")
                    result.AddResult(objSheet.Range("I3").Text = "9月")
                    result.AddResult(objSheet.Range("J3").Text = "10月")
                    result.AddResult(objSheet.Range("K3").Text = "11月")
                    result.AddResult(objSheet.Range("L3").Text = "12月")
                    result.AddResult(objSheet.Range("M3").Text = "1月")
                    result.AddResult(objSheet.Range("N3").Text = "2月")
                    result.AddResult(objSheet.Range("O3").Text = "3月")
                End If

                ' Location and source follow the layout chosen above. In the C layout the
                ' sparklines sit in P4:P9 over C4:N9, six rows of twelve months; in the D layout
                ' everything moves one column right, to Q4:Q9 over D4:O9.
                If Not IsNothing(sparklineGroup) Then
                    If objSheet.Range("C3").Text = "4月" Then
                        result.AddResult(sparklineGroup.Location.Address = "$P$4:$P$9")
                    ElseIf objSheet.Range("D3").Text = "4月" Then
                        result.AddResult(sparklineGroup.Location.Address = "$Q$4:$Q$9")
                    End If

                    If objSheet.Range("C3").Text = "4月" Then
                        result.AddResult(sparklineGroup.SourceData = "C4:N9")
                    ElseIf objSheet.Range("D3").Text = "4月" Then
                        result.AddResult(sparklineGroup.SourceData = "D4:O9")
                    End If

                    ' The sparklines must be columns, with a vertical axis that starts at a custom
                    ' minimum of 0 and shares one maximum across the group, and the high point
                    ' must be the only marker shown.
                    result.AddResult(sparklineGroup.Type = Microsoft.Office.Interop.Excel.XlSparkType.xlSparkColumn)
                    result.AddResult(sparklineGroup.Axes.Vertical.MinScaleType = Microsoft.Office.Interop.Excel.XlSparkScale.xlSparkScaleCustom)
                    result.AddResult(sparklineGroup.Axes.Vertical.CustomMinScaleValue = 0)
                    result.AddResult(sparklineGroup.Axes.Vertical.MaxScaleType = Microsoft.Office.Interop.Excel.XlSparkScale.xlSparkScaleGroup)
                    result.AddResult(sparklineGroup.Points.Highpoint.Visible = True)
                    result.AddResult(sparklineGroup.Points.Lastpoint.Visible = False)
                    result.AddResult(sparklineGroup.Points.Markers.Visible = False)
                    result.AddResult(sparklineGroup.Points.Lowpoint.Visible = False)
                    result.AddResult(sparklineGroup.Points.Firstpoint.Visible = False)
                    result.AddResult(sparklineGroup.Points.Negative.Visible = False)
                Else
                    result.AddResult(False)
                End If

            End If

        Catch ex As Exception
            ' Any exception from the interop calls above becomes a failed result instead of
            ' escaping Mark.
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function
End Class
