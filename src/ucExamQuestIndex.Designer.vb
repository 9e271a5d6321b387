<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucExamQuestIndex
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
        Me.lblTitle = New MOS2016.AppLabel()
        Me.lblBottomLine = New MOS2016.AppLabel()
        Me.lblQuestNo = New MOS2016.AppLabel()
        Me.picCheck = New System.Windows.Forms.PictureBox()
        CType(Me.picCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AppDoubleBuffered = True
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Black
        Me.lblTitle.Location = New System.Drawing.Point(49, 1)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTitle.MaximumSize = New System.Drawing.Size(135, 0)
        Me.lblTitle.MinimumSize = New System.Drawing.Size(135, 22)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.lblTitle.Size = New System.Drawing.Size(135, 22)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "タイトル"
        '
        'lblBottomLine
        '
        Me.lblBottomLine.AppDoubleBuffered = True
        Me.lblBottomLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.lblBottomLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblBottomLine.Location = New System.Drawing.Point(0, 26)
        Me.lblBottomLine.MaximumSize = New System.Drawing.Size(0, 1)
        Me.lblBottomLine.MinimumSize = New System.Drawing.Size(0, 1)
        Me.lblBottomLine.Name = "lblBottomLine"
        Me.lblBottomLine.Size = New System.Drawing.Size(203, 1)
        Me.lblBottomLine.TabIndex = 4
        '
        'lblQuestNo
        '
        Me.lblQuestNo.AppDoubleBuffered = True
        Me.lblQuestNo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblQuestNo.ForeColor = System.Drawing.Color.Black
        Me.lblQuestNo.Location = New System.Drawing.Point(17, 1)
        Me.lblQuestNo.Margin = New System.Windows.Forms.Padding(0)
        Me.lblQuestNo.Name = "lblQuestNo"
        Me.lblQuestNo.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.lblQuestNo.Size = New System.Drawing.Size(34, 22)
        Me.lblQuestNo.TabIndex = 5
        Me.lblQuestNo.Text = "(00)"
        Me.lblQuestNo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'picCheck
        '
        Me.picCheck.Location = New System.Drawing.Point(5, 4)
        Me.picCheck.Name = "picCheck"
        Me.picCheck.Size = New System.Drawing.Size(14, 14)
        Me.picCheck.TabIndex = 5
        Me.picCheck.TabStop = False
        '
        'ucExamQuestIndex
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.lblQuestNo)
        Me.Controls.Add(Me.lblBottomLine)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.picCheck)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.MinimumSize = New System.Drawing.Size(0, 25)
        Me.Name = "ucExamQuestIndex"
        Me.Size = New System.Drawing.Size(203, 27)
        CType(Me.picCheck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitle As MOS2016.AppLabel
    Friend WithEvents lblBottomLine As MOS2016.AppLabel
    Friend WithEvents lblQuestNo As MOS2016.AppLabel
    Friend WithEvents picCheck As System.Windows.Forms.PictureBox

End Class
