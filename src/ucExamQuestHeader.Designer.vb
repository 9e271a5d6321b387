<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucExamQuestHeader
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
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.lblAnswer = New System.Windows.Forms.Label()
        Me.lblImageLink = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.lblTitle.Size = New System.Drawing.Size(370, 24)
        Me.lblTitle.TabIndex = 37
        Me.lblTitle.Text = "カテゴリー"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblResult
        '
        Me.lblResult.BackColor = System.Drawing.Color.Transparent
        Me.lblResult.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblResult.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblResult.ForeColor = System.Drawing.Color.White
        Me.lblResult.Location = New System.Drawing.Point(543, 0)
        Me.lblResult.MinimumSize = New System.Drawing.Size(42, 0)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(42, 24)
        Me.lblResult.TabIndex = 40
        Me.lblResult.Text = "採点"
        Me.lblResult.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAnswer
        '
        Me.lblAnswer.BackColor = System.Drawing.Color.Transparent
        Me.lblAnswer.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblAnswer.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAnswer.ForeColor = System.Drawing.Color.White
        Me.lblAnswer.Location = New System.Drawing.Point(585, 0)
        Me.lblAnswer.MinimumSize = New System.Drawing.Size(65, 0)
        Me.lblAnswer.Name = "lblAnswer"
        Me.lblAnswer.Size = New System.Drawing.Size(65, 24)
        Me.lblAnswer.TabIndex = 41
        Me.lblAnswer.Text = "解答アニメ"
        Me.lblAnswer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblImageLink
        '
        Me.lblImageLink.BackColor = System.Drawing.Color.Transparent
        Me.lblImageLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblImageLink.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblImageLink.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblImageLink.ForeColor = System.Drawing.Color.White
        Me.lblImageLink.Location = New System.Drawing.Point(383, 0)
        Me.lblImageLink.Name = "lblImageLink"
        Me.lblImageLink.Size = New System.Drawing.Size(160, 24)
        Me.lblImageLink.TabIndex = 42
        Me.lblImageLink.Text = "サンプルイメージを表示"
        Me.lblImageLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ucExamQuestHeader
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Controls.Add(Me.lblImageLink)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.lblAnswer)
        Me.Controls.Add(Me.lblTitle)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ucExamQuestHeader"
        Me.Size = New System.Drawing.Size(650, 24)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents lblAnswer As System.Windows.Forms.Label
    Friend WithEvents lblImageLink As System.Windows.Forms.Label

End Class
