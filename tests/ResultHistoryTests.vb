Imports System.IO
Imports MOS2016

''' <summary>
''' The result screen's bar graph, the history list's delete and the history's rules.
''' The history folder lies under %APPDATA%, which Mono takes from XDG_CONFIG_HOME: these tests
''' point it at a folder of their own before anything reads it, and remove it when the run ends.
''' </summary>
Public Class ResultHistoryTests

    Private Shared ReadOnly _ConfigFolder As String = Path.Combine(Path.GetTempPath(), "mos2016-history-tests-" & Process.GetCurrentProcess().Id)

    Shared Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _ConfigFolder)
        AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf _RemoveConfigFolder
        AddHandler AppDomain.CurrentDomain.ProcessExit, AddressOf _RemoveConfigFolder
    End Sub

    <Fact>
    Public Sub BarGraph_DrawsTheRateAsABarBesideItsNumber()
        Dim canvas As New PictureBox With {.Size = New Size(312, 30)}
        Dim graph As New clsBarGraph(canvas)
        graph.BackgroundColor = Color.White
        graph.GridColor = Color.Orange
        Dim digits As Image() = Enumerable.Range(0, 10).Select(Function(i) _Solid(10, 20, Color.Black)).ToArray()
        graph.SetNumberImageList(digits, _Solid(10, 20, Color.Black))

        graph.WriteGraph(50)

        ' "50%" takes 30 px at the right and 4 px stay free before it, so the bar area is 278 px
        ' and half of it 139 px.
        Dim image As Bitmap = CType(canvas.Image, Bitmap)
        Assert.Equal(Color.Orange.ToArgb(), image.GetPixel(137, 15).ToArgb())
        Assert.Equal(Color.White.ToArgb(), image.GetPixel(140, 15).ToArgb())
        Assert.Equal(Color.Black.ToArgb(), image.GetPixel(300, 15).ToArgb())
    End Sub

    <Fact>
    Public Sub HistoryList_DeleteAsksThenRemovesTheExamForGood()
        Dim kept As New Date(2026, 1, 3, 10, 0, 0)
        Dim deleted As New Date(2026, 1, 2, 10, 0, 0)
        _WriteExam(3, kept)
        _WriteExam(3, deleted)

        Dim form As New velrovikHistory()
        form.Show()
        Try
            ' No keeps the exam.
            _AnswerMessage(DialogResult.No)
            _Click(_Row(form, deleted).pbpDelete)
            Assert.NotNull(_Row(form, deleted))

            ' Yes deletes it, and the list is rebuilt without it.
            _AnswerMessage(DialogResult.Yes)
            _Click(_Row(form, deleted).pbpDelete)
            Assert.Null(_Row(form, deleted))
            Assert.NotNull(_Row(form, kept))
        Finally
            form.Hide()
            form.Dispose()
        End Try

        ' What the next start reads.
        Dim history As New clsHistory()
        history.ReadListXml()
        Assert.Equal({_Key(kept)}, history.ExamList.Items("03").Keys.ToArray())
        Assert.False(File.Exists(_ReviewFile(deleted)))
        Assert.True(File.Exists(_ReviewFile(kept)))
    End Sub

    <Fact>
    Public Sub HistoryList_OpensAnExamIntoTheResultScreen()
        Dim startDate As New Date(2026, 3, 4, 15, 30, 0)
        _WriteExam(4, startDate)

        Dim form As New velrovikHistory()
        form.Show()
        Dim result As velrovikResult = Nothing
        Try
            _Click(_Row(form, startDate).pbpResult)
            result = MOS2016.My.MyProject.Forms.velrovikResult
            Assert.True(result.Visible)
            Assert.Equal(startDate, MOS2016.My.MyProject.Forms.velrovikStartMenu.Exam.StartDate)
            Assert.Equal("2026.03.04", result.lblStartDate.Text)
            Assert.NotNull(result.picRadar.Image)
        Finally
            form.Hide()
            form.Dispose()
            If result IsNot Nothing Then
                result.Hide()
                result.Dispose()
            End If
        End Try
    End Sub

    <Fact>
    Public Sub PrintReport_CaptureHoldsTheWholeReport()
        Dim startDate As New Date(2026, 4, 5, 8, 0, 0)
        _WriteExam(1, startDate)
        MOS2016.My.MyProject.Forms.velrovikStartMenu.Exam = New clsHistory().ReadExamXml(_Key(startDate))

        ' As the result screen's 印刷 shows the report before it prints it or saves it as a PDF.
        Dim report As New velrovikPrintResult()
        report.Opacity = 0
        report.Show()
        Try
            Dim bounds As New Rectangle(Point.Empty, report.pnlPrint.ClientSize)
            Dim image As New Bitmap(bounds.Width, bounds.Height)
            clsPrint.DrawToBitmap(report.pnlPrint, image, bounds)

            ' The radar chart and the task list's header are controls inside the panel.
            Dim chart As Bitmap = CType(report.picRadar.Image, Bitmap)
            Dim line As Point = (From x In Enumerable.Range(0, chart.Width), y In Enumerable.Range(0, chart.Height)
                                 Where chart.GetPixel(x, y).ToArgb() = Color.FromArgb(255, 102, 0).ToArgb() Select New Point(x, y)).First()
            Dim radar As Point = report.pnlPrint.PointToClient(report.picRadar.PointToScreen(line))
            Assert.Equal(Color.FromArgb(255, 102, 0).ToArgb(), image.GetPixel(radar.X, radar.Y).ToArgb())
            Dim header As Point = report.pnlPrint.PointToClient(report.pnlQuestListHeader.PointToScreen(New Point(1, 1)))
            Assert.Equal(report.pnlQuestListHeader.BackColor.ToArgb(), image.GetPixel(header.X, header.Y).ToArgb())
        Finally
            report.Hide()
            report.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub History_KeepsTenPerExam_PruningTheOldestWithItsReviewFile()
        Dim other As New Date(2025, 6, 1, 9, 0, 0)
        _WriteExam(5, other)
        For day As Integer = 1 To 10
            _WriteExam(2, New Date(2026, 2, day, 9, 0, 0))
        Next

        _WriteExam(2, New Date(2026, 2, 11, 9, 0, 0))

        Dim history As New clsHistory()
        history.ReadListXml()
        Dim keys As String() = history.ExamList.Items("02").Keys.ToArray()
        Assert.Equal(10, keys.Length)
        ' Newest first, and the first exam is gone.
        Assert.Equal(_Key(New Date(2026, 2, 11, 9, 0, 0)), keys.First())
        Assert.Equal(_Key(New Date(2026, 2, 2, 9, 0, 0)), keys.Last())
        Assert.False(File.Exists(_ReviewFile(New Date(2026, 2, 1, 9, 0, 0))))
        Assert.True(File.Exists(_ReviewFile(New Date(2026, 2, 2, 9, 0, 0))))
        ' Another exam's history is not counted with it.
        Assert.True(history.ExamList.Items("05").ContainsKey(_Key(other)))
        Assert.True(File.Exists(_ReviewFile(other)))
    End Sub

#Region "helpers"

    Private Shared Sub _RemoveConfigFolder(sender As Object, e As EventArgs)
        If Directory.Exists(_ConfigFolder) Then Directory.Delete(_ConfigFolder, True)
    End Sub

    ''' <summary>
    ''' An exam of one task written to the history as the exam's end writes it, with the review
    ''' file that the exam's end leaves for its project.
    ''' </summary>
    Private Shared Sub _WriteExam(examNo As Short, startDate As Date)
        Dim exam As New clsExam()
        exam.QuestList.Add(New clsExamQuest With {.ExamNo = examNo, .QuestNo = 1, .ProjectNo = 1, .Result = clsResult.ResultTypes.Right})
        exam.StartDate = startDate
        File.WriteAllText(_ReviewFile(startDate), "")
        clsHistory.WriteDataXml(exam)
        ' The history must be the one these tests set up.
        Assert.StartsWith(_ConfigFolder, clsMosBase.GetHistoryFolderPath())
        Assert.True(File.Exists(Path.Combine(clsMosBase.GetHistoryFolderPath(), "examhistory.xml")))
    End Sub

    Private Shared Function _ReviewFile(startDate As Date) As String
        Return Path.Combine(clsMosBase.GetHistoryFolderPath(), clsMosBase.ExamReviewFileName(1, startDate.ToString("yyyyMMddHHmmss")))
    End Function

    Private Shared Function _Key(startDate As Date) As String
        Return startDate.ToString("yyyy/MM/dd HH:mm:ss")
    End Function

    Private Shared Function _Row(form As velrovikHistory, startDate As Date) As ucResultExam
        Return form.pnlResultList.Controls.OfType(Of ucResultExam)().SingleOrDefault(Function(row) row.XmlIndex = _Key(startDate))
    End Function

    Private Shared Sub _Click(button As ucPictureButtonPanel)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(button.pnlButton, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Answers the next dlgMessage with the given button, from a timer that runs in its modal loop.
    ''' </summary>
    Private Shared Sub _AnswerMessage(answer As DialogResult)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each dialog As dlgMessage In Application.OpenForms.OfType(Of dlgMessage)()
                    If dialog.Visible Then
                        timer.Stop()
                        dialog.pnlFooter.Controls.OfType(Of Button)().Single(Function(b) b.DialogResult = answer).PerformClick()
                        Return
                    End If
                Next
            End Sub
        timer.Start()
    End Sub

    Private Shared Function _Solid(width As Integer, height As Integer, color As Color) As Bitmap
        Dim image As New Bitmap(width, height)
        Using g As Graphics = Graphics.FromImage(image)
            g.Clear(color)
        End Using
        Return image
    End Function

#End Region

End Class
