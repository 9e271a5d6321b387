<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucExamListQuest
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblExam = New System.Windows.Forms.LinkLabel()
        Me.pnlFinish = New System.Windows.Forms.Panel()
        Me.finmark = New System.Windows.Forms.PictureBox()
        Me.pnlMark = New System.Windows.Forms.Panel()
        Me.mark = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.pnlFinish.SuspendLayout()
        CType(Me.finmark, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMark.SuspendLayout()
        CType(Me.mark, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblExam
        '
        Me.lblExam.AutoSize = True
        Me.lblExam.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExam.Location = New System.Drawing.Point(65, 9)
        Me.lblExam.Name = "lblExam"
        Me.lblExam.Size = New System.Drawing.Size(78, 20)
        Me.lblExam.TabIndex = 0
        Me.lblExam.TabStop = True
        Me.lblExam.Text = "タスク(０)"
        '
        'pnlFinish
        '
        Me.pnlFinish.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFinish.BackColor = System.Drawing.Color.Transparent
        Me.pnlFinish.Controls.Add(Me.finmark)
        Me.pnlFinish.Location = New System.Drawing.Point(450, 4)
        Me.pnlFinish.Name = "pnlFinish"
        Me.pnlFinish.Size = New System.Drawing.Size(150, 30)
        Me.pnlFinish.TabIndex = 2
        '
        'finmark
        '
        Me.finmark.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.finmark.BackColor = System.Drawing.Color.Black
        Me.finmark.Location = New System.Drawing.Point(58, 8)
        Me.finmark.Name = "finmark"
        Me.finmark.Size = New System.Drawing.Size(17, 15)
        Me.finmark.TabIndex = 4
        Me.finmark.TabStop = False
        '
        'pnlMark
        '
        Me.pnlMark.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMark.BackColor = System.Drawing.Color.Transparent
        Me.pnlMark.Controls.Add(Me.mark)
        Me.pnlMark.Location = New System.Drawing.Point(300, 4)
        Me.pnlMark.Name = "pnlMark"
        Me.pnlMark.Size = New System.Drawing.Size(150, 30)
        Me.pnlMark.TabIndex = 3
        '
        'mark
        '
        Me.mark.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mark.BackColor = System.Drawing.Color.Green
        Me.mark.Location = New System.Drawing.Point(67, 8)
        Me.mark.Name = "mark"
        Me.mark.Size = New System.Drawing.Size(17, 15)
        Me.mark.TabIndex = 3
        Me.mark.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(2, 36)
        Me.Panel1.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Panel2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel2.Location = New System.Drawing.Point(598, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(2, 36)
        Me.Panel2.TabIndex = 5
        '
        'ucExamListQuest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlMark)
        Me.Controls.Add(Me.pnlFinish)
        Me.Controls.Add(Me.lblExam)
        Me.Name = "ucExamListQuest"
        Me.Size = New System.Drawing.Size(600, 36)
        Me.pnlFinish.ResumeLayout(False)
        CType(Me.finmark, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMark.ResumeLayout(False)
        CType(Me.mark, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblExam As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlFinish As System.Windows.Forms.Panel
    Friend WithEvents pnlMark As System.Windows.Forms.Panel
    Friend WithEvents mark As System.Windows.Forms.PictureBox
    Friend WithEvents finmark As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel

End Class
