''' <summary>
''' One alternately shaded row per task; SetData stores the exam, task, row index and project count
''' that the link click later uses to update the velrovikExam view before disposing the list form.
''' </summary>
Public Class ucExamListQuest
    Dim velrovikExam As velrovikExam
    Dim examQuest As clsExamQuest
    Dim index As Integer
    Dim projectCnt As Integer


    ''' <summary>
    ''' Must run before the link is clicked, because the click handler reads every stored field.
    ''' </summary>
    Public Sub SetData(ByVal viewIndex As Integer, ByVal velrovikExam As velrovikExam, ByVal examQuest As clsExamQuest, ByVal projectCnt As Integer)
        Me.velrovikExam = velrovikExam
        Me.examQuest = examQuest
        Me.index = viewIndex
        Me.projectCnt = projectCnt
        Me._SetBackColor(viewIndex)
        Me.lblExam.Text = String.Format("タスク({0})", examQuest.Task)
        ' Visibility of the two markers follows the task's Mark and FinMark flags.
        Me.mark.Visible = examQuest.Mark
        Me.finmark.Visible = examQuest.FinMark

        Me.mark.BackColor = Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(162, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.finmark.BackColor = Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
    End Sub
    Private Sub _SetBackColor(ByVal viewIndex As Integer)
        Dim bc As Color
        ' Even indexes such as 0 and 2 get the first shade, and odd ones get the second.
        If viewIndex Mod 2 = 0 Then
            bc = Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(244, Byte), Integer))
        Else
            bc = Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(252, Byte), Integer))
        End If
        Me.BackColor = bc
    End Sub

    Private Sub lblExam_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblExam.LinkClicked

        ' Set before the refresh calls below run.
        Me.velrovikExam.ProjectCnt = Me.projectCnt

        ' With row index 7 and task 3, both refreshes receive 5.
        Me.velrovikExam.RefreshUserFile(index - examQuest.Task + 1)
        Me.velrovikExam.RefreshProject(index - examQuest.Task + 1)

        Me.velrovikExam.lblExam.Text = examQuest.Text

        ' Clears the active state on the other tabs before one tab is activated.
        Me.velrovikExam.allActiveOff()
        ' velrovikExam must hold a control named "upt" plus the task number, such as "upt3"; otherwise
        ' upt is Nothing and the next line throws.
        Dim upt As ucPictureTabPanel = CType(Me.velrovikExam.Controls("upt" & examQuest.Task), ucPictureTabPanel)
        upt.Active = True
        upt.BackColor = Color.White
        upt.pnlButtom.Visible = False

        ' Receives the raw row index, unlike the two refresh calls above.
        Me.velrovikExam.RefreshNextPrev(index)
        Me.velrovikExam.pbpExamList.Visible = True
        ' Disposed only after velrovikExam has been updated.
        Me.velrovikExam.ExamListForm.Dispose()

    End Sub


End Class
