<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class velrovikExamInstruction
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlWindowButtons = New System.Windows.Forms.Panel()
        Me.pbpMin = New MOS2016.ucPictureButtonPanel()
        Me.pbpClose = New MOS2016.ucPictureButtonPanel()
        Me.pbpMax = New MOS2016.ucPictureButtonPanel()
        Me.lblIndexLine = New System.Windows.Forms.Label()
        Me.lblSeparator = New System.Windows.Forms.Label()
        Me.lblTabLine = New System.Windows.Forms.Label()
        Me.lblTabArea = New System.Windows.Forms.Label()
        Me.timMousePoint = New System.Windows.Forms.Timer(Me.components)
        Me.pcpImage = New MOS2016.ucPictureCheckboxPanel()
        Me.pcpInstruction = New MOS2016.ucPictureCheckboxPanel()
        Me.pnlExamImage = New MOS2016.AppPanel()
        Me.pnlExamImageLinkList = New System.Windows.Forms.Panel()
        Me.pnlExamInstruction = New MOS2016.AppPanel()
        Me.lblReadHead = New System.Windows.Forms.Label()
        Me.lblRead = New System.Windows.Forms.Label()
        Me.pnlIndex = New MOS2016.AppPanel()
        Me.pnlWindowButtons.SuspendLayout()
        Me.pnlExamImage.SuspendLayout()
        Me.pnlExamInstruction.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.White
        Me.lblTitle.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(18, 4)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(202, 33)
        Me.lblTitle.TabIndex = 7
        Me.lblTitle.Text = "第0回模擬試験"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlWindowButtons
        '
        Me.pnlWindowButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlWindowButtons.Controls.Add(Me.pbpMin)
        Me.pnlWindowButtons.Controls.Add(Me.pbpClose)
        Me.pnlWindowButtons.Controls.Add(Me.pbpMax)
        Me.pnlWindowButtons.Location = New System.Drawing.Point(915, 1)
        Me.pnlWindowButtons.Name = "pnlWindowButtons"
        Me.pnlWindowButtons.Size = New System.Drawing.Size(97, 20)
        Me.pnlWindowButtons.TabIndex = 9
        '
        'pbpMin
        '
        Me.pbpMin.BackColor = System.Drawing.Color.Transparent
        Me.pbpMin.Location = New System.Drawing.Point(0, 0)
        Me.pbpMin.Name = "pbpMin"
        Me.pbpMin.Size = New System.Drawing.Size(25, 20)
        Me.pbpMin.TabIndex = 2
        '
        'pbpClose
        '
        Me.pbpClose.BackColor = System.Drawing.Color.Transparent
        Me.pbpClose.Location = New System.Drawing.Point(52, 0)
        Me.pbpClose.Name = "pbpClose"
        Me.pbpClose.Size = New System.Drawing.Size(45, 20)
        Me.pbpClose.TabIndex = 1
        '
        'pbpMax
        '
        Me.pbpMax.BackColor = System.Drawing.Color.Transparent
        Me.pbpMax.Location = New System.Drawing.Point(26, 0)
        Me.pbpMax.Name = "pbpMax"
        Me.pbpMax.Size = New System.Drawing.Size(25, 20)
        Me.pbpMax.TabIndex = 1
        '
        'lblIndexLine
        '
        Me.lblIndexLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.lblIndexLine.Location = New System.Drawing.Point(16, 43)
        Me.lblIndexLine.Name = "lblIndexLine"
        Me.lblIndexLine.Size = New System.Drawing.Size(205, 105)
        Me.lblIndexLine.TabIndex = 11
        '
        'lblSeparator
        '
        Me.lblSeparator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSeparator.BackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.lblSeparator.Location = New System.Drawing.Point(236, 1)
        Me.lblSeparator.Name = "lblSeparator"
        Me.lblSeparator.Size = New System.Drawing.Size(3, 148)
        Me.lblSeparator.TabIndex = 16
        '
        'lblTabLine
        '
        Me.lblTabLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTabLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.lblTabLine.Location = New System.Drawing.Point(239, 30)
        Me.lblTabLine.Name = "lblTabLine"
        Me.lblTabLine.Size = New System.Drawing.Size(780, 1)
        Me.lblTabLine.TabIndex = 13
        '
        'lblTabArea
        '
        Me.lblTabArea.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTabArea.BackColor = System.Drawing.Color.Transparent
        Me.lblTabArea.Location = New System.Drawing.Point(239, 4)
        Me.lblTabArea.Name = "lblTabArea"
        Me.lblTabArea.Size = New System.Drawing.Size(780, 24)
        Me.lblTabArea.TabIndex = 18
        '
        'timMousePoint
        '
        Me.timMousePoint.Enabled = True
        '
        'pcpImage
        '
        Me.pcpImage.Checked = False
        Me.pcpImage.Location = New System.Drawing.Point(356, 10)
        Me.pcpImage.Name = "pcpImage"
        Me.pcpImage.Size = New System.Drawing.Size(111, 21)
        Me.pcpImage.TabIndex = 0
        '
        'pcpInstruction
        '
        Me.pcpInstruction.Checked = False
        Me.pcpInstruction.Location = New System.Drawing.Point(242, 10)
        Me.pcpInstruction.Name = "pcpInstruction"
        Me.pcpInstruction.Size = New System.Drawing.Size(111, 21)
        Me.pcpInstruction.TabIndex = 0
        '
        'pnlExamImage
        '
        Me.pnlExamImage.AutoScroll = True
        Me.pnlExamImage.BackColor = System.Drawing.Color.Transparent
        Me.pnlExamImage.Controls.Add(Me.pnlExamImageLinkList)
        Me.pnlExamImage.Location = New System.Drawing.Point(400, 31)
        Me.pnlExamImage.Name = "pnlExamImage"
        Me.pnlExamImage.Size = New System.Drawing.Size(140, 117)
        Me.pnlExamImage.TabIndex = 8
        '
        'pnlExamImageLinkList
        '
        Me.pnlExamImageLinkList.BackColor = System.Drawing.Color.White
        Me.pnlExamImageLinkList.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlExamImageLinkList.Location = New System.Drawing.Point(0, 0)
        Me.pnlExamImageLinkList.MinimumSize = New System.Drawing.Size(0, 32)
        Me.pnlExamImageLinkList.Name = "pnlExamImageLinkList"
        Me.pnlExamImageLinkList.Size = New System.Drawing.Size(140, 32)
        Me.pnlExamImageLinkList.TabIndex = 0
        '
        'pnlExamInstruction
        '
        Me.pnlExamInstruction.AutoScroll = True
        Me.pnlExamInstruction.BackColor = System.Drawing.Color.White
        Me.pnlExamInstruction.Controls.Add(Me.lblReadHead)
        Me.pnlExamInstruction.Controls.Add(Me.lblRead)
        Me.pnlExamInstruction.Location = New System.Drawing.Point(239, 31)
        Me.pnlExamInstruction.Name = "pnlExamInstruction"
        Me.pnlExamInstruction.Size = New System.Drawing.Size(140, 117)
        Me.pnlExamInstruction.TabIndex = 8
        '
        'lblReadHead
        '
        Me.lblReadHead.AutoSize = True
        Me.lblReadHead.BackColor = System.Drawing.Color.White
        Me.lblReadHead.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblReadHead.Location = New System.Drawing.Point(0, 0)
        Me.lblReadHead.Name = "lblReadHead"
        Me.lblReadHead.Padding = New System.Windows.Forms.Padding(20, 7, 20, 7)
        Me.lblReadHead.Size = New System.Drawing.Size(158, 32)
        Me.lblReadHead.TabIndex = 0
        Me.lblReadHead.Text = "lblReadHead"
        '
        'lblRead
        '
        Me.lblRead.AutoSize = True
        Me.lblRead.BackColor = System.Drawing.Color.White
        Me.lblRead.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRead.Location = New System.Drawing.Point(0, 27)
        Me.lblRead.Name = "lblRead"
        Me.lblRead.Padding = New System.Windows.Forms.Padding(20, 0, 20, 12)
        Me.lblRead.Size = New System.Drawing.Size(111, 30)
        Me.lblRead.TabIndex = 0
        Me.lblRead.Text = "lblRead"
        '
        'pnlIndex
        '
        Me.pnlIndex.AutoScroll = True
        Me.pnlIndex.BackColor = System.Drawing.Color.White
        Me.pnlIndex.Location = New System.Drawing.Point(17, 44)
        Me.pnlIndex.Name = "pnlIndex"
        Me.pnlIndex.Size = New System.Drawing.Size(203, 103)
        Me.pnlIndex.TabIndex = 6
        '
        'velrovikExamInstruction
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1024, 150)
        Me.Controls.Add(Me.pcpImage)
        Me.Controls.Add(Me.lblSeparator)
        Me.Controls.Add(Me.pcpInstruction)
        Me.Controls.Add(Me.lblTabLine)
        Me.Controls.Add(Me.pnlWindowButtons)
        Me.Controls.Add(Me.pnlExamImage)
        Me.Controls.Add(Me.pnlExamInstruction)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.pnlIndex)
        Me.Controls.Add(Me.lblIndexLine)
        Me.Controls.Add(Me.lblTabArea)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimizeBox = False
        Me.Name = "velrovikExamInstruction"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "インストラクション"
        Me.pnlWindowButtons.ResumeLayout(False)
        Me.pnlExamImage.ResumeLayout(False)
        Me.pnlExamInstruction.ResumeLayout(False)
        Me.pnlExamInstruction.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pcpImage As ucPictureCheckboxPanel
    Friend WithEvents pcpInstruction As ucPictureCheckboxPanel
    Friend WithEvents pnlIndex As AppPanel
    Friend WithEvents lblTitle As Label
    Friend WithEvents pnlExamInstruction As AppPanel
    Friend WithEvents pbpClose As ucPictureButtonPanel
    Friend WithEvents pnlExamImage As AppPanel
    Friend WithEvents pnlExamImageLinkList As Panel
    Friend WithEvents lblReadHead As Label
    Friend WithEvents lblRead As Label
    Friend WithEvents pbpMax As ucPictureButtonPanel
    Friend WithEvents pbpMin As ucPictureButtonPanel
    Friend WithEvents pnlWindowButtons As Panel
    Friend WithEvents lblIndexLine As Label
    Friend WithEvents lblSeparator As Label
    Friend WithEvents lblTabLine As Label
    Friend WithEvents lblTabArea As Label
    Friend WithEvents timMousePoint As Timer
End Class
