<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucResultExam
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
        Me.lblExamNo = New System.Windows.Forms.Label()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblRate = New System.Windows.Forms.Label()
        Me.pbpResult = New MOS2016.ucPictureButtonPanel()
        Me.pbpDelete = New MOS2016.ucPictureButtonPanel()
        Me.lblBottomLine = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblExamNo
        '
        Me.lblExamNo.AutoSize = True
        Me.lblExamNo.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExamNo.Location = New System.Drawing.Point(42, 12)
        Me.lblExamNo.Name = "lblExamNo"
        Me.lblExamNo.Size = New System.Drawing.Size(67, 15)
        Me.lblExamNo.TabIndex = 0
        Me.lblExamNo.Text = ""
        '
        'lblCount
        '
        Me.lblCount.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCount.Location = New System.Drawing.Point(200, 0)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(80, 38)
        Me.lblCount.TabIndex = 1
        Me.lblCount.Text = "1回目"
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDate
        '
        Me.lblDate.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDate.Location = New System.Drawing.Point(275, 0)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(200, 38)
        Me.lblDate.TabIndex = 2
        Me.lblDate.Text = "0000/00/00 00:00:00"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRate
        '
        Me.lblRate.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRate.Location = New System.Drawing.Point(478, 0)
        Me.lblRate.Name = "lblRate"
        Me.lblRate.Size = New System.Drawing.Size(297, 38)
        Me.lblRate.TabIndex = 3
        Me.lblRate.Text = "0%"
        Me.lblRate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbpResult
        '
        Me.pbpResult.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.pbpResult.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpResult.Location = New System.Drawing.Point(800, 7)
        Me.pbpResult.Name = "pbpResult"
        Me.pbpResult.Size = New System.Drawing.Size(88, 24)
        Me.pbpResult.TabIndex = 4
        '
        'pbpDelete
        '
        Me.pbpDelete.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.pbpDelete.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpDelete.Location = New System.Drawing.Point(900, 7)
        Me.pbpDelete.Name = "pbpDelete"
        Me.pbpDelete.Size = New System.Drawing.Size(88, 24)
        Me.pbpDelete.TabIndex = 5
        '
        'lblBottomLine
        '
        Me.lblBottomLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblBottomLine.Location = New System.Drawing.Point(0, 38)
        Me.lblBottomLine.Name = "lblBottomLine"
        Me.lblBottomLine.Size = New System.Drawing.Size(1008, 1)
        Me.lblBottomLine.TabIndex = 6
        '
        'ucResultExam
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.lblExamNo)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lblRate)
        Me.Controls.Add(Me.pbpResult)
        Me.Controls.Add(Me.pbpDelete)
        Me.Controls.Add(Me.lblBottomLine)
        Me.Name = "ucResultExam"
        Me.Size = New System.Drawing.Size(1008, 39)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblExamNo As System.Windows.Forms.Label
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblRate As System.Windows.Forms.Label
    Friend WithEvents pbpResult As MOS2016.ucPictureButtonPanel
    Friend WithEvents pbpDelete As MOS2016.ucPictureButtonPanel
    Friend WithEvents lblBottomLine As System.Windows.Forms.Label

End Class
