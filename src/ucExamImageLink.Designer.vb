<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucExamImageLink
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
        Me.lblImageLink = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblImageLink
        '
        Me.lblImageLink.AutoSize = True
        Me.lblImageLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblImageLink.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblImageLink.ForeColor = System.Drawing.Color.FromArgb(CType(CType(13, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.lblImageLink.Location = New System.Drawing.Point(20, 10)
        Me.lblImageLink.Name = "lblImageLink"
        Me.lblImageLink.Size = New System.Drawing.Size(89, 12)
        Me.lblImageLink.TabIndex = 0
        Me.lblImageLink.Text = "lblImageLink"
        Me.lblImageLink.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ucExamImageLink
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblImageLink)
        Me.Name = "ucExamImageLink"
        Me.Size = New System.Drawing.Size(150, 28)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblImageLink As System.Windows.Forms.Label

End Class
