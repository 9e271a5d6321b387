<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class velrovikExam
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.timExamCount = New System.Windows.Forms.Timer(Me.components)
        Me.timOfficeSize = New System.Windows.Forms.Timer(Me.components)
        Me.timOfficeSaveCheck = New System.Windows.Forms.Timer(Me.components)
        Me.pnlQuest = New System.Windows.Forms.Panel()
        Me.lblExam = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.lblProject = New System.Windows.Forms.Label()
        Me.lblProjectTitle = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.pnlQuest2 = New System.Windows.Forms.Panel()
        Me.pbpExamList = New MOS2016.ucPictureButtonPanel()
        Me.upt7 = New MOS2016.ucPictureTabPanel()
        Me.upt6 = New MOS2016.ucPictureTabPanel()
        Me.upt5 = New MOS2016.ucPictureTabPanel()
        Me.upt4 = New MOS2016.ucPictureTabPanel()
        Me.upt3 = New MOS2016.ucPictureTabPanel()
        Me.upt2 = New MOS2016.ucPictureTabPanel()
        Me.upt1 = New MOS2016.ucPictureTabPanel()
        Me.upt0 = New MOS2016.ucPictureTabPanel()
        Me.pbpSaiten = New MOS2016.ucPictureButtonPanel()
        Me.pbpExamNext = New MOS2016.ucPictureButtonPanel()
        Me.pbpExit = New MOS2016.ucPictureButtonPanel()
        Me.pbpReset = New MOS2016.ucPictureButtonPanel()
        Me.pbpStop = New MOS2016.ucPictureButtonPanel()
        Me.pbpNextOverview = New MOS2016.ucPictureButtonPanel()
        Me.pbpPreOverview = New MOS2016.ucPictureButtonPanel()
        Me.pbpAnime = New MOS2016.ucPictureButtonPanel()
        Me.pbpKanryo = New MOS2016.ucPictureButtonPanel()
        Me.pbpHusen = New MOS2016.ucPictureButtonPanel()
        Me.pbpNextTask = New MOS2016.ucPictureButtonPanel()
        Me.pbpPreTask = New MOS2016.ucPictureButtonPanel()
        Me.pnlQuest.SuspendLayout()
        Me.SuspendLayout()
        '
        'timExamCount
        '
        Me.timExamCount.Interval = 500
        '
        'timOfficeSize
        '
        Me.timOfficeSize.Interval = 500
        '
        'timOfficeSaveCheck
        '
        Me.timOfficeSaveCheck.Interval = 1000
        '
        'pnlQuest
        '
        Me.pnlQuest.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlQuest.BackColor = System.Drawing.Color.White
        Me.pnlQuest.Controls.Add(Me.lblExam)
        Me.pnlQuest.Controls.Add(Me.pbpNextOverview)
        Me.pnlQuest.Controls.Add(Me.pbpPreOverview)
        Me.pnlQuest.Controls.Add(Me.pbpAnime)
        Me.pnlQuest.Controls.Add(Me.pbpKanryo)
        Me.pnlQuest.Controls.Add(Me.pbpHusen)
        Me.pnlQuest.Controls.Add(Me.pbpNextTask)
        Me.pnlQuest.Controls.Add(Me.pbpPreTask)
        Me.pnlQuest.Location = New System.Drawing.Point(0, 44)
        Me.pnlQuest.Name = "pnlQuest"
        Me.pnlQuest.Size = New System.Drawing.Size(1092, 65)
        Me.pnlQuest.TabIndex = 8
        '
        'lblExam
        '
        Me.lblExam.AutoSize = True
        Me.lblExam.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExam.Location = New System.Drawing.Point(10, 7)
        Me.lblExam.MaximumSize = New System.Drawing.Size(950, 0)
        Me.lblExam.Name = "lblExam"
        Me.lblExam.Size = New System.Drawing.Size(0, 12)
        Me.lblExam.TabIndex = 29
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(12, 10)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(134, 16)
        Me.lblTitle.TabIndex = 17
        Me.lblTitle.Text = "第0回模擬試験"
        '
        'lblTime
        '
        Me.lblTime.BackColor = System.Drawing.SystemColors.Control
        Me.lblTime.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTime.Location = New System.Drawing.Point(349, 5)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(80, 20)
        Me.lblTime.TabIndex = 7
        Me.lblTime.Text = "00:00"
        '
        'lblProject
        '
        Me.lblProject.AutoSize = True
        Me.lblProject.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblProject.Location = New System.Drawing.Point(127, 10)
        Me.lblProject.Name = "lblProject"
        Me.lblProject.Size = New System.Drawing.Size(113, 14)
        Me.lblProject.TabIndex = 19
        Me.lblProject.Text = "プロジェクト 0 / 7"
        '
        'lblProjectTitle
        '
        Me.lblProjectTitle.AutoSize = True
        Me.lblProjectTitle.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblProjectTitle.Location = New System.Drawing.Point(250, 10)
        Me.lblProjectTitle.Name = "lblProjectTitle"
        Me.lblProjectTitle.Size = New System.Drawing.Size(52, 14)
        Me.lblProjectTitle.TabIndex = 20
        Me.lblProjectTitle.Text = "タイトル"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1, 107)
        Me.Panel1.TabIndex = 28
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel2.Location = New System.Drawing.Point(1051, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1, 107)
        Me.Panel2.TabIndex = 29
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1092, 1)
        Me.Panel3.TabIndex = 30
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel4.Location = New System.Drawing.Point(0, 109)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1092, 1)
        Me.Panel4.TabIndex = 31
        '
        'pnlQuest2
        '
        Me.pnlQuest2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlQuest2.BackColor = System.Drawing.Color.Gray
        Me.pnlQuest2.Location = New System.Drawing.Point(0, 44)
        Me.pnlQuest2.Name = "pnlQuest2"
        Me.pnlQuest2.Size = New System.Drawing.Size(1092, 1)
        Me.pnlQuest2.TabIndex = 29
        '
        'pbpExamList
        '
        Me.pbpExamList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbpExamList.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpExamList.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpExamList.Location = New System.Drawing.Point(536, 6)
        Me.pbpExamList.Name = "pbpExamList"
        Me.pbpExamList.Size = New System.Drawing.Size(95, 16)
        Me.pbpExamList.TabIndex = 32
        '
        'upt7
        '
        Me.upt7.BackColor = System.Drawing.SystemColors.Window
        Me.upt7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.upt7.Location = New System.Drawing.Point(880, 27)
        Me.upt7.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.upt7.Name = "upt7"
        Me.upt7.Size = New System.Drawing.Size(124, 18)
        Me.upt7.TabIndex = 16
        '
        'upt6
        '
        Me.upt6.BackColor = System.Drawing.SystemColors.Window
        Me.upt6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.upt6.Location = New System.Drawing.Point(756, 27)
        Me.upt6.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.upt6.Name = "upt6"
        Me.upt6.Size = New System.Drawing.Size(124, 18)
        Me.upt6.TabIndex = 15
        '
        'upt5
        '
        Me.upt5.BackColor = System.Drawing.SystemColors.Window
        Me.upt5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.upt5.Location = New System.Drawing.Point(632, 27)
        Me.upt5.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.upt5.Name = "upt5"
        Me.upt5.Size = New System.Drawing.Size(124, 18)
        Me.upt5.TabIndex = 15
        '
        'upt4
        '
        Me.upt4.BackColor = System.Drawing.SystemColors.Window
        Me.upt4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.upt4.Location = New System.Drawing.Point(508, 27)
        Me.upt4.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.upt4.Name = "upt4"
        Me.upt4.Size = New System.Drawing.Size(124, 18)
        Me.upt4.TabIndex = 13
        '
        'upt3
        '
        Me.upt3.BackColor = System.Drawing.SystemColors.Window
        Me.upt3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.upt3.Location = New System.Drawing.Point(384, 27)
        Me.upt3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.upt3.Name = "upt3"
        Me.upt3.Size = New System.Drawing.Size(124, 18)
        Me.upt3.TabIndex = 12
        '
        'upt2
        '
        Me.upt2.BackColor = System.Drawing.SystemColors.Window
        Me.upt2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.upt2.Location = New System.Drawing.Point(260, 27)
        Me.upt2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.upt2.Name = "upt2"
        Me.upt2.Size = New System.Drawing.Size(124, 18)
        Me.upt2.TabIndex = 11
        '
        'upt1
        '
        Me.upt1.BackColor = System.Drawing.SystemColors.Window
        Me.upt1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.upt1.Location = New System.Drawing.Point(136, 27)
        Me.upt1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.upt1.Name = "upt1"
        Me.upt1.Size = New System.Drawing.Size(124, 18)
        Me.upt1.TabIndex = 10
        '
        'upt0
        '
        Me.upt0.BackColor = System.Drawing.SystemColors.Window
        Me.upt0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.upt0.Location = New System.Drawing.Point(12, 27)
        Me.upt0.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.upt0.Name = "upt0"
        Me.upt0.Size = New System.Drawing.Size(124, 18)
        Me.upt0.TabIndex = 9
        '
        'pbpSaiten
        '
        Me.pbpSaiten.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbpSaiten.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpSaiten.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpSaiten.Location = New System.Drawing.Point(436, 6)
        Me.pbpSaiten.Name = "pbpSaiten"
        Me.pbpSaiten.Size = New System.Drawing.Size(95, 16)
        Me.pbpSaiten.TabIndex = 27
        '
        'pbpExamNext
        '
        Me.pbpExamNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbpExamNext.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpExamNext.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpExamNext.Location = New System.Drawing.Point(936, 6)
        Me.pbpExamNext.Name = "pbpExamNext"
        Me.pbpExamNext.Size = New System.Drawing.Size(95, 16)
        Me.pbpExamNext.TabIndex = 26
        '
        'pbpExit
        '
        Me.pbpExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbpExit.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpExit.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpExit.Location = New System.Drawing.Point(836, 6)
        Me.pbpExit.Name = "pbpExit"
        Me.pbpExit.Size = New System.Drawing.Size(95, 16)
        Me.pbpExit.TabIndex = 6
        '
        'pbpReset
        '
        Me.pbpReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbpReset.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpReset.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpReset.Location = New System.Drawing.Point(736, 6)
        Me.pbpReset.Name = "pbpReset"
        Me.pbpReset.Size = New System.Drawing.Size(95, 16)
        Me.pbpReset.TabIndex = 6
        '
        'pbpStop
        '
        Me.pbpStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbpStop.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpStop.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpStop.Location = New System.Drawing.Point(636, 6)
        Me.pbpStop.Name = "pbpStop"
        Me.pbpStop.Size = New System.Drawing.Size(95, 16)
        Me.pbpStop.TabIndex = 6
        '
        'pbpNextOverview
        '
        Me.pbpNextOverview.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.pbpNextOverview.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpNextOverview.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpNextOverview.Location = New System.Drawing.Point(755, 46)
        Me.pbpNextOverview.Name = "pbpNextOverview"
        Me.pbpNextOverview.Size = New System.Drawing.Size(140, 15)
        Me.pbpNextOverview.TabIndex = 27
        '
        'pbpPreOverview
        '
        Me.pbpPreOverview.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.pbpPreOverview.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpPreOverview.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpPreOverview.Location = New System.Drawing.Point(159, 46)
        Me.pbpPreOverview.Name = "pbpPreOverview"
        Me.pbpPreOverview.Size = New System.Drawing.Size(140, 15)
        Me.pbpPreOverview.TabIndex = 26
        '
        'pbpAnime
        '
        Me.pbpAnime.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.pbpAnime.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpAnime.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpAnime.Location = New System.Drawing.Point(607, 46)
        Me.pbpAnime.Name = "pbpAnime"
        Me.pbpAnime.Size = New System.Drawing.Size(140, 15)
        Me.pbpAnime.TabIndex = 25
        '
        'pbpKanryo
        '
        Me.pbpKanryo.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.pbpKanryo.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpKanryo.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpKanryo.Location = New System.Drawing.Point(457, 46)
        Me.pbpKanryo.Name = "pbpKanryo"
        Me.pbpKanryo.Size = New System.Drawing.Size(140, 15)
        Me.pbpKanryo.TabIndex = 24
        '
        'pbpHusen
        '
        Me.pbpHusen.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.pbpHusen.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpHusen.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpHusen.Location = New System.Drawing.Point(307, 46)
        Me.pbpHusen.Name = "pbpHusen"
        Me.pbpHusen.Size = New System.Drawing.Size(140, 15)
        Me.pbpHusen.TabIndex = 23
        '
        'pbpNextTask
        '
        Me.pbpNextTask.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.pbpNextTask.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpNextTask.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpNextTask.Location = New System.Drawing.Point(755, 46)
        Me.pbpNextTask.Name = "pbpNextTask"
        Me.pbpNextTask.Size = New System.Drawing.Size(140, 15)
        Me.pbpNextTask.TabIndex = 22
        '
        'pbpPreTask
        '
        Me.pbpPreTask.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.pbpPreTask.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpPreTask.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpPreTask.Location = New System.Drawing.Point(159, 46)
        Me.pbpPreTask.Name = "pbpPreTask"
        Me.pbpPreTask.Size = New System.Drawing.Size(140, 15)
        Me.pbpPreTask.TabIndex = 21
        '
        'velrovikExam
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = True
        Me.AutoScrollMinSize = New System.Drawing.Size(1006, 88)
        Me.ClientSize = New System.Drawing.Size(1052, 110)
        Me.ControlBox = False
        Me.Controls.Add(Me.pbpExamList)
        Me.Controls.Add(Me.upt7)
        Me.Controls.Add(Me.upt6)
        Me.Controls.Add(Me.upt5)
        Me.Controls.Add(Me.upt4)
        Me.Controls.Add(Me.upt3)
        Me.Controls.Add(Me.upt2)
        Me.Controls.Add(Me.upt1)
        Me.Controls.Add(Me.upt0)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pbpSaiten)
        Me.Controls.Add(Me.pbpExamNext)
        Me.Controls.Add(Me.lblProjectTitle)
        Me.Controls.Add(Me.pnlQuest2)
        Me.Controls.Add(Me.lblProject)
        Me.Controls.Add(Me.pbpExit)
        Me.Controls.Add(Me.pbpReset)
        Me.Controls.Add(Me.pbpStop)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.pnlQuest)
        Me.Controls.Add(Me.lblTime)
        Me.Cursor = System.Windows.Forms.Cursors.No
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "velrovikExam"
        Me.pnlQuest.ResumeLayout(False)
        Me.pnlQuest.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents timExamCount As System.Windows.Forms.Timer
    Friend WithEvents timOfficeSize As System.Windows.Forms.Timer
    Friend WithEvents timOfficeSaveCheck As System.Windows.Forms.Timer
    Friend WithEvents pnlQuest As System.Windows.Forms.Panel
    Friend WithEvents upt0 As MOS2016.ucPictureTabPanel
    Friend WithEvents upt1 As MOS2016.ucPictureTabPanel
    Friend WithEvents upt2 As MOS2016.ucPictureTabPanel
    Friend WithEvents upt3 As MOS2016.ucPictureTabPanel
    Friend WithEvents upt4 As MOS2016.ucPictureTabPanel
    Friend WithEvents upt5 As MOS2016.ucPictureTabPanel
    Friend WithEvents upt6 As MOS2016.ucPictureTabPanel
    Friend WithEvents upt7 As MOS2016.ucPictureTabPanel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents pbpReset As MOS2016.ucPictureButtonPanel
    Friend WithEvents pbpStop As MOS2016.ucPictureButtonPanel
    Friend WithEvents pbpExit As MOS2016.ucPictureButtonPanel
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblProject As System.Windows.Forms.Label
    Friend WithEvents lblProjectTitle As System.Windows.Forms.Label
    Friend WithEvents pbpPreTask As MOS2016.ucPictureButtonPanel
    Friend WithEvents pbpNextTask As MOS2016.ucPictureButtonPanel
    Friend WithEvents pbpHusen As MOS2016.ucPictureButtonPanel
    Friend WithEvents pbpKanryo As MOS2016.ucPictureButtonPanel
    Friend WithEvents pbpAnime As MOS2016.ucPictureButtonPanel
    Friend WithEvents pbpExamNext As MOS2016.ucPictureButtonPanel
    Friend WithEvents pbpSaiten As MOS2016.ucPictureButtonPanel
    Friend WithEvents pbpNextOverview As MOS2016.ucPictureButtonPanel
    Friend WithEvents pbpPreOverview As MOS2016.ucPictureButtonPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents pnlQuest2 As System.Windows.Forms.Panel
    Friend WithEvents lblExam As System.Windows.Forms.Label
    Friend WithEvents pbpExamList As MOS2016.ucPictureButtonPanel
End Class
