<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucExamImageLine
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
        Me.pnlForm = New MOS2016.AppPanel()
        Me.pnlTItle = New System.Windows.Forms.Panel()
        Me.lblInstructionLink = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.picImage = New System.Windows.Forms.PictureBox()
        Me.pnlForm.SuspendLayout()
        Me.pnlTItle.SuspendLayout()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlForm
        '
        Me.pnlForm.BackColor = System.Drawing.Color.White
        Me.pnlForm.Controls.Add(Me.pnlTItle)
        Me.pnlForm.Controls.Add(Me.picImage)
        Me.pnlForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlForm.Location = New System.Drawing.Point(0, 0)
        Me.pnlForm.Name = "pnlForm"
        Me.pnlForm.Size = New System.Drawing.Size(300, 150)
        Me.pnlForm.TabIndex = 2
        '
        'pnlTItle
        '
        Me.pnlTItle.Controls.Add(Me.lblInstructionLink)
        Me.pnlTItle.Controls.Add(Me.lblTitle)
        Me.pnlTItle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTItle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTItle.Name = "pnlTItle"
        Me.pnlTItle.Size = New System.Drawing.Size(300, 24)
        Me.pnlTItle.TabIndex = 2
        '
        'lblInstructionLink
        '
        Me.lblInstructionLink.BackColor = System.Drawing.Color.Transparent
        Me.lblInstructionLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblInstructionLink.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblInstructionLink.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInstructionLink.ForeColor = System.Drawing.Color.White
        Me.lblInstructionLink.Location = New System.Drawing.Point(120, 0)
        Me.lblInstructionLink.Name = "lblInstructionLink"
        Me.lblInstructionLink.Size = New System.Drawing.Size(180, 24)
        Me.lblInstructionLink.TabIndex = 43
        Me.lblInstructionLink.Text = "インストラクションに戻る"
        Me.lblInstructionLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(20, 5)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(127, 14)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "イメージタイトル"
        '
        'picImage
        '
        Me.picImage.Location = New System.Drawing.Point(20, 34)
        Me.picImage.Name = "picImage"
        Me.picImage.Size = New System.Drawing.Size(100, 50)
        Me.picImage.TabIndex = 1
        Me.picImage.TabStop = False
        '
        'ucExamImageLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlForm)
        Me.Name = "ucExamImageLine"
        Me.Size = New System.Drawing.Size(300, 150)
        Me.pnlForm.ResumeLayout(False)
        Me.pnlTItle.ResumeLayout(False)
        Me.pnlTItle.PerformLayout()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlForm As MOS2016.AppPanel
    Friend WithEvents picImage As System.Windows.Forms.PictureBox
    Friend WithEvents pnlTItle As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblInstructionLink As System.Windows.Forms.Label

End Class
