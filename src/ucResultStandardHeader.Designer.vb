<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucResultStandardHeader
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
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.lblFooterLine = New System.Windows.Forms.Label()
        Me.pnlBody = New System.Windows.Forms.Panel()
        Me.lblRightLine = New System.Windows.Forms.Label()
        Me.lblLeftLine = New System.Windows.Forms.Label()
        Me.picGraphScale = New System.Windows.Forms.PictureBox()
        Me.pnlBody.SuspendLayout()
        CType(Me.picGraphScale, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHeader.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.White
        Me.lblHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblHeader.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Padding = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.lblHeader.Size = New System.Drawing.Size(1083, 39)
        Me.lblHeader.TabIndex = 7
        Me.lblHeader.Text = "出題範囲別正答率"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFooterLine
        '
        Me.lblFooterLine.BackColor = System.Drawing.Color.Black
        Me.lblFooterLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblFooterLine.Location = New System.Drawing.Point(0, 39)
        Me.lblFooterLine.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblFooterLine.MaximumSize = New System.Drawing.Size(0, 2)
        Me.lblFooterLine.MinimumSize = New System.Drawing.Size(0, 2)
        Me.lblFooterLine.Name = "lblFooterLine"
        Me.lblFooterLine.Size = New System.Drawing.Size(1083, 2)
        Me.lblFooterLine.TabIndex = 83
        '
        'pnlBody
        '
        Me.pnlBody.Controls.Add(Me.lblRightLine)
        Me.pnlBody.Controls.Add(Me.lblLeftLine)
        Me.pnlBody.Controls.Add(Me.picGraphScale)
        Me.pnlBody.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBody.Location = New System.Drawing.Point(0, 41)
        Me.pnlBody.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.pnlBody.MaximumSize = New System.Drawing.Size(0, 22)
        Me.pnlBody.MinimumSize = New System.Drawing.Size(1083, 22)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(1083, 22)
        Me.pnlBody.TabIndex = 84
        '
        'lblRightLine
        '
        Me.lblRightLine.BackColor = System.Drawing.Color.Black
        Me.lblRightLine.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblRightLine.Location = New System.Drawing.Point(1081, 0)
        Me.lblRightLine.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblRightLine.MaximumSize = New System.Drawing.Size(2, 0)
        Me.lblRightLine.MinimumSize = New System.Drawing.Size(2, 22)
        Me.lblRightLine.Name = "lblRightLine"
        Me.lblRightLine.Size = New System.Drawing.Size(2, 22)
        Me.lblRightLine.TabIndex = 83
        '
        'lblLeftLine
        '
        Me.lblLeftLine.BackColor = System.Drawing.Color.Black
        Me.lblLeftLine.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblLeftLine.Location = New System.Drawing.Point(0, 0)
        Me.lblLeftLine.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblLeftLine.MaximumSize = New System.Drawing.Size(2, 0)
        Me.lblLeftLine.MinimumSize = New System.Drawing.Size(2, 22)
        Me.lblLeftLine.Name = "lblLeftLine"
        Me.lblLeftLine.Size = New System.Drawing.Size(2, 22)
        Me.lblLeftLine.TabIndex = 82
        '
        'picGraphScale
        '
        Me.picGraphScale.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.picGraphScale.Location = New System.Drawing.Point(425, 0)
        Me.picGraphScale.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.picGraphScale.Name = "picGraphScale"
        Me.picGraphScale.Size = New System.Drawing.Size(412, 22)
        Me.picGraphScale.TabIndex = 0
        Me.picGraphScale.TabStop = False
        '
        'ucResultStandardHeader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.lblFooterLine)
        Me.Controls.Add(Me.pnlBody)
        Me.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.Name = "ucResultStandardHeader"
        Me.Size = New System.Drawing.Size(1083, 63)
        Me.pnlBody.ResumeLayout(False)
        CType(Me.picGraphScale, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents lblFooterLine As System.Windows.Forms.Label
    Friend WithEvents pnlBody As System.Windows.Forms.Panel
    Friend WithEvents picGraphScale As System.Windows.Forms.PictureBox
    Friend WithEvents lblRightLine As System.Windows.Forms.Label
    Friend WithEvents lblLeftLine As System.Windows.Forms.Label

End Class
