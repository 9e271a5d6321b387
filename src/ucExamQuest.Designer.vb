<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucExamQuest
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblBottomLine = New System.Windows.Forms.Label()
        Me.pnlAnswer = New System.Windows.Forms.Panel()
        Me.pbpAnswer = New MOS2016.ucPictureButtonPanel()
        Me.lblQuestNo = New System.Windows.Forms.Label()
        Me.pnlCheck = New System.Windows.Forms.Panel()
        Me.pcpCheck = New MOS2016.ucPictureCheckboxPanel()
        Me.pnlQuest = New System.Windows.Forms.Panel()
        Me.pnlResult = New System.Windows.Forms.Panel()
        Me.pbpResult = New MOS2016.ucPictureButtonPanel()
        Me.pnlQuestNo = New System.Windows.Forms.Panel()
        Me.pnlAnswer.SuspendLayout()
        Me.pnlCheck.SuspendLayout()
        Me.pnlResult.SuspendLayout()
        Me.pnlQuestNo.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Black
        Me.lblTitle.Location = New System.Drawing.Point(60, 0)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTitle.MaximumSize = New System.Drawing.Size(135, 0)
        Me.lblTitle.MinimumSize = New System.Drawing.Size(135, 22)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.lblTitle.Size = New System.Drawing.Size(135, 28)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "タイトル"
        '
        'lblBottomLine
        '
        Me.lblBottomLine.BackColor = System.Drawing.Color.Black
        Me.lblBottomLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblBottomLine.Location = New System.Drawing.Point(0, 27)
        Me.lblBottomLine.MaximumSize = New System.Drawing.Size(0, 1)
        Me.lblBottomLine.MinimumSize = New System.Drawing.Size(0, 1)
        Me.lblBottomLine.Name = "lblBottomLine"
        Me.lblBottomLine.Size = New System.Drawing.Size(771, 1)
        Me.lblBottomLine.TabIndex = 4
        '
        'pnlAnswer
        '
        Me.pnlAnswer.AutoScroll = True
        Me.pnlAnswer.AutoScrollMinSize = New System.Drawing.Size(65, 0)
        Me.pnlAnswer.Controls.Add(Me.pbpAnswer)
        Me.pnlAnswer.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlAnswer.Location = New System.Drawing.Point(706, 0)
        Me.pnlAnswer.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlAnswer.Name = "pnlAnswer"
        Me.pnlAnswer.Size = New System.Drawing.Size(65, 27)
        Me.pnlAnswer.TabIndex = 2
        '
        'pbpAnswer
        '
        Me.pbpAnswer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbpAnswer.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpAnswer.Location = New System.Drawing.Point(16, 4)
        Me.pbpAnswer.Name = "pbpAnswer"
        Me.pbpAnswer.Size = New System.Drawing.Size(29, 14)
        Me.pbpAnswer.TabIndex = 1
        '
        'lblQuestNo
        '
        Me.lblQuestNo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblQuestNo.ForeColor = System.Drawing.Color.Black
        Me.lblQuestNo.Location = New System.Drawing.Point(0, 0)
        Me.lblQuestNo.Margin = New System.Windows.Forms.Padding(0)
        Me.lblQuestNo.Name = "lblQuestNo"
        Me.lblQuestNo.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.lblQuestNo.Size = New System.Drawing.Size(30, 22)
        Me.lblQuestNo.TabIndex = 5
        Me.lblQuestNo.Text = "(00)"
        Me.lblQuestNo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlCheck
        '
        Me.pnlCheck.Controls.Add(Me.pcpCheck)
        Me.pnlCheck.Location = New System.Drawing.Point(0, 0)
        Me.pnlCheck.MaximumSize = New System.Drawing.Size(34, 0)
        Me.pnlCheck.MinimumSize = New System.Drawing.Size(34, 0)
        Me.pnlCheck.Name = "pnlCheck"
        Me.pnlCheck.Size = New System.Drawing.Size(34, 24)
        Me.pnlCheck.TabIndex = 6
        '
        'pcpCheck
        '
        Me.pcpCheck.Checked = False
        Me.pcpCheck.Location = New System.Drawing.Point(19, 3)
        Me.pcpCheck.Name = "pcpCheck"
        Me.pcpCheck.Size = New System.Drawing.Size(14, 14)
        Me.pcpCheck.TabIndex = 27
        '
        'pnlQuest
        '
        Me.pnlQuest.AutoSize = True
        Me.pnlQuest.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlQuest.Location = New System.Drawing.Point(207, 2)
        Me.pnlQuest.Name = "pnlQuest"
        Me.pnlQuest.Size = New System.Drawing.Size(200, 22)
        Me.pnlQuest.TabIndex = 0
        '
        'pnlResult
        '
        Me.pnlResult.Controls.Add(Me.pbpResult)
        Me.pnlResult.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlResult.Location = New System.Drawing.Point(666, 0)
        Me.pnlResult.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlResult.MinimumSize = New System.Drawing.Size(40, 0)
        Me.pnlResult.Name = "pnlResult"
        Me.pnlResult.Size = New System.Drawing.Size(40, 27)
        Me.pnlResult.TabIndex = 7
        '
        'pbpResult
        '
        Me.pbpResult.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbpResult.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpResult.Location = New System.Drawing.Point(4, 4)
        Me.pbpResult.Name = "pbpResult"
        Me.pbpResult.Size = New System.Drawing.Size(29, 14)
        Me.pbpResult.TabIndex = 1
        '
        'pnlQuestNo
        '
        Me.pnlQuestNo.Controls.Add(Me.lblQuestNo)
        Me.pnlQuestNo.Location = New System.Drawing.Point(36, 0)
        Me.pnlQuestNo.MaximumSize = New System.Drawing.Size(26, 0)
        Me.pnlQuestNo.MinimumSize = New System.Drawing.Size(26, 22)
        Me.pnlQuestNo.Name = "pnlQuestNo"
        Me.pnlQuestNo.Size = New System.Drawing.Size(26, 22)
        Me.pnlQuestNo.TabIndex = 0
        '
        'ucExamQuest
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.Controls.Add(Me.pnlResult)
        Me.Controls.Add(Me.pnlQuest)
        Me.Controls.Add(Me.pnlAnswer)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.pnlQuestNo)
        Me.Controls.Add(Me.pnlCheck)
        Me.Controls.Add(Me.lblBottomLine)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.MinimumSize = New System.Drawing.Size(0, 25)
        Me.Name = "ucExamQuest"
        Me.Size = New System.Drawing.Size(771, 28)
        Me.pnlAnswer.ResumeLayout(False)
        Me.pnlCheck.ResumeLayout(False)
        Me.pnlResult.ResumeLayout(False)
        Me.pnlQuestNo.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblBottomLine As System.Windows.Forms.Label
    Friend WithEvents pnlAnswer As System.Windows.Forms.Panel
    Friend WithEvents pbpAnswer As MOS2016.ucPictureButtonPanel
    Friend WithEvents lblQuestNo As System.Windows.Forms.Label
    Friend WithEvents pnlCheck As System.Windows.Forms.Panel
    Friend WithEvents pnlQuest As System.Windows.Forms.Panel
    Friend WithEvents pnlResult As System.Windows.Forms.Panel
    Friend WithEvents pbpResult As MOS2016.ucPictureButtonPanel
    Friend WithEvents pnlQuestNo As System.Windows.Forms.Panel
    Friend WithEvents pcpCheck As MOS2016.ucPictureCheckboxPanel
End Class
