<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucPictureTabPanel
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
        Me.backPic = New System.Windows.Forms.PictureBox()
        Me.Label = New System.Windows.Forms.Label()
        Me.mark = New System.Windows.Forms.PictureBox()
        Me.finmark = New System.Windows.Forms.PictureBox()
        CType(Me.backPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mark, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.finmark, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'backPic
        '
        Me.backPic.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.backPic.Location = New System.Drawing.Point(29, 4)
        Me.backPic.Margin = New System.Windows.Forms.Padding(2)
        Me.backPic.Name = "backPic"
        Me.backPic.Size = New System.Drawing.Size(10, 10)
        Me.backPic.TabIndex = 0
        Me.backPic.TabStop = False
        '
        'Label
        '
        Me.Label.AutoSize = True
        Me.Label.BackColor = System.Drawing.Color.Transparent
        Me.Label.Location = New System.Drawing.Point(6, 3)
        Me.Label.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(44, 12)
        Me.Label.TabIndex = 1
        Me.Label.Text = "タスク(1)"
        '
        'mark
        '
        Me.mark.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mark.BackColor = System.Drawing.Color.Green
        Me.mark.Location = New System.Drawing.Point(44, 4)
        Me.mark.Margin = New System.Windows.Forms.Padding(2)
        Me.mark.Name = "mark"
        Me.mark.Size = New System.Drawing.Size(10, 10)
        Me.mark.TabIndex = 2
        Me.mark.TabStop = False
        '
        'finmark
        '
        Me.finmark.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.finmark.BackColor = System.Drawing.Color.Black
        Me.finmark.Location = New System.Drawing.Point(58, 4)
        Me.finmark.Margin = New System.Windows.Forms.Padding(2)
        Me.finmark.Name = "finmark"
        Me.finmark.Size = New System.Drawing.Size(10, 10)
        Me.finmark.TabIndex = 3
        Me.finmark.TabStop = False
        '
        'ucPictureTabPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.Label)
        Me.Controls.Add(Me.finmark)
        Me.Controls.Add(Me.mark)
        Me.Controls.Add(Me.backPic)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "ucPictureTabPanel"
        Me.Size = New System.Drawing.Size(77, 15)
        CType(Me.backPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mark, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.finmark, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents backPic As System.Windows.Forms.PictureBox
    Friend WithEvents Label As System.Windows.Forms.Label
    Friend WithEvents mark As System.Windows.Forms.PictureBox
    Friend WithEvents finmark As System.Windows.Forms.PictureBox

End Class
