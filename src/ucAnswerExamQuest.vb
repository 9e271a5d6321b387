' Lays out one exam question as a stack of labels, one per CRLF-separated line of its text, each
' copied from the hidden lblQuestBase template. The control's height is set to the total label
' height. The background alternates by view index, and two right-docked markers show the
' question's Mark and FinMark flags. SetQuestBaseSize must run before SetData for its narrower
' width to reach the labels, since each label copies the template's MaximumSize.
Imports System.Drawing
Imports System.Windows.Forms

Public Class ucAnswerExamQuest
    Public Sub New()
        InitializeComponent()
        pnlMark.Dock = DockStyle.Right
        pnlFinish.Dock = DockStyle.Right
    End Sub
    Public Sub SetData(viewIndex As Integer, questIndex As Integer, ByRef examQuest As clsExamQuest, useResult As Boolean, useAnswer As Boolean, Optional examQuestIndex As ucExamQuestIndex = Nothing)
        Me.mark.BackColor = Color.FromArgb(39, 162, 93)
        Me.finmark.BackColor = Color.FromArgb(68, 68, 68)
        _SetBackColor(viewIndex)
        Dim lines() As String = Split(examQuest.Text, vbCrLf)
        Dim h As Integer = 0
        ' The template only supplies format and start position; it is hidden and each line gets
        ' its own label.
        lblQuestBase.Visible = False
        Dim y As Integer = lblQuestBase.Location.Y
        For i As Integer = 0 To lines.Length - 1
            Dim lbl As Label = New Label()
            lbl.AutoSize = lblQuestBase.AutoSize
            lbl.MaximumSize = lblQuestBase.MaximumSize
            lbl.Font = lblQuestBase.Font
            lbl.UseMnemonic = False
            lbl.Text = lines(i)
            lbl.Location = New Point(lblQuestBase.Location.X, y)

            ' Only the outer lines get 5 px vertical padding, giving the block a top and bottom
            ' margin; a single line gets both.
            If i = 0 Then
                If lines.Length <= 1 Then
                    lbl.Padding = New Padding(0, 5, 0, 5)
                Else
                    lbl.Padding = New Padding(0, 5, 0, 0)
                End If
            Else
                If i = lines.Length - 1 Then
                    lbl.Padding = New Padding(0, 0, 0, 5)
                Else
                    lbl.Padding = New Padding(0, 0, 0, 0)
                End If
            End If

            ' Leading runs of 7, 5 or 3 full-width spaces become 70, 50 or 30 px of left padding
            ' and are cut from the text; longest is tested first, so a 7-space line is not taken
            ' as 5.
            If lines(i).Length >= 7 AndAlso lines(i).Substring(0, 7) = "　　　　　　　" Then
                lbl.Padding = New Padding(70, lbl.Padding.Top, lbl.Padding.Right, lbl.Padding.Bottom)
                lbl.Text = lines(i).Substring(7)
            Else
                If lines(i).Length >= 5 AndAlso lines(i).Substring(0, 5) = "　　　　　" Then
                    lbl.Padding = New Padding(50, lbl.Padding.Top, lbl.Padding.Right, lbl.Padding.Bottom)
                    lbl.Text = lines(i).Substring(5)
                Else
                    If lines(i).Length >= 3 AndAlso lines(i).Substring(0, 3) = "　　　" Then
                        lbl.Padding = New Padding(30, lbl.Padding.Top, lbl.Padding.Right, lbl.Padding.Bottom)
                        lbl.Text = lines(i).Substring(3)
                    Else
                        lbl.Text = lines(i)
                    End If
                End If
            End If

            Me.Controls.Add(lbl)
            ' Each AutoSize label stacks below the previous one, and the running total becomes the
            ' control's height.
            h += lbl.Height
            y += lbl.Height
        Next
        Me.Height = h
        Me.mark.Visible = examQuest.Mark
        Me.finmark.Visible = examQuest.FinMark
    End Sub
    Public Sub SetQuestBaseSize(questListVisible As Boolean)
        If questListVisible Then
            ' Caps label width at 470 px so long lines wrap, while a height of 0 leaves height
            ' unlimited; otherwise the template keeps its own size.
            lblQuestBase.MaximumSize = New Size(470, 0)
        End If
    End Sub
    Private Sub _SetBackColor(viewIndex As Integer)

        Dim bc As Color
        ' Even view indexes get the darker blue and odd ones the lighter, striping the list.
        If (viewIndex Mod 2) = 0 Then
            bc = Color.FromArgb(218, 227, 244)
        Else
            bc = Color.FromArgb(234, 241, 251)
        End If
        Me.BackColor = bc
    End Sub

End Class
