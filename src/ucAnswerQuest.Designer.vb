<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucAnswerQuest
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
        Me.lblQuestNo = New System.Windows.Forms.Label()
        Me.pcpCase1 = New MOS2016.ucPictureCheckboxPanel()
        Me.SuspendLayout()
        '
        'lblQuestNo
        '
        Me.lblQuestNo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblQuestNo.Font = New System.Drawing.Font("ＭＳ ゴシック", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblQuestNo.ForeColor = System.Drawing.Color.White
        Me.lblQuestNo.Location = New System.Drawing.Point(-3, -2)
        Me.lblQuestNo.Name = "lblQuestNo"
        Me.lblQuestNo.Size = New System.Drawing.Size(35, 19)
        Me.lblQuestNo.TabIndex = 22
        Me.lblQuestNo.Text = "(00)"
        Me.lblQuestNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pcpCase1
        '
        Me.pcpCase1.BackColor = System.Drawing.Color.White
        Me.pcpCase1.Checked = False
        Me.pcpCase1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pcpCase1.Location = New System.Drawing.Point(27, 0)
        Me.pcpCase1.Name = "pcpCase1"
        Me.pcpCase1.Size = New System.Drawing.Size(17, 17)
        Me.pcpCase1.TabIndex = 20
        Me.pcpCase1.Visible = False
        '
        'ucAnswerQuest
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.pcpCase1)
        Me.Controls.Add(Me.lblQuestNo)
        Me.Name = "ucAnswerQuest"
        Me.Size = New System.Drawing.Size(45, 15)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pcpCase1 As MOS2016.ucPictureCheckboxPanel
    Friend WithEvents lblQuestNo As System.Windows.Forms.Label

End Class
