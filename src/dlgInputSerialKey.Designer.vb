<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgInputSerialKey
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnYes = New System.Windows.Forms.Button
        Me.btnNo = New System.Windows.Forms.Button
        Me.pnlFooter = New System.Windows.Forms.Panel
        Me.pnlBody = New System.Windows.Forms.Panel
        Me.lblName = New System.Windows.Forms.Label
        Me.tbxSerialKey5 = New System.Windows.Forms.TextBox
        Me.tbxSerialKey4 = New System.Windows.Forms.TextBox
        Me.tbxSerialKey3 = New System.Windows.Forms.TextBox
        Me.tbxSerialKey2 = New System.Windows.Forms.TextBox
        Me.tbxSerialKey1 = New System.Windows.Forms.TextBox
        Me.InLine4 = New System.Windows.Forms.Label
        Me.InLine3 = New System.Windows.Forms.Label
        Me.InLine2 = New System.Windows.Forms.Label
        Me.InLine1 = New System.Windows.Forms.Label
        Me.pnlFooter.SuspendLayout()
        Me.pnlBody.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnYes
        '
        Me.btnYes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btnYes.Location = New System.Drawing.Point(91, 10)
        Me.btnYes.Margin = New System.Windows.Forms.Padding(10)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(85, 30)
        Me.btnYes.TabIndex = 0
        Me.btnYes.Text = "OK(&Y)"
        Me.btnYes.UseVisualStyleBackColor = True
        '
        'btnNo
        '
        Me.btnNo.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btnNo.Location = New System.Drawing.Point(190, 10)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(86, 30)
        Me.btnNo.TabIndex = 1
        Me.btnNo.Text = "キャンセル(&N)"
        Me.btnNo.UseVisualStyleBackColor = True
        '
        'pnlFooter
        '
        Me.pnlFooter.Controls.Add(Me.btnNo)
        Me.pnlFooter.Controls.Add(Me.btnYes)
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Location = New System.Drawing.Point(0, 119)
        Me.pnlFooter.MaximumSize = New System.Drawing.Size(0, 50)
        Me.pnlFooter.MinimumSize = New System.Drawing.Size(0, 50)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.Size = New System.Drawing.Size(367, 50)
        Me.pnlFooter.TabIndex = 4
        '
        'pnlBody
        '
        Me.pnlBody.BackColor = System.Drawing.SystemColors.Window
        Me.pnlBody.Controls.Add(Me.lblName)
        Me.pnlBody.Controls.Add(Me.tbxSerialKey5)
        Me.pnlBody.Controls.Add(Me.tbxSerialKey4)
        Me.pnlBody.Controls.Add(Me.tbxSerialKey3)
        Me.pnlBody.Controls.Add(Me.tbxSerialKey2)
        Me.pnlBody.Controls.Add(Me.tbxSerialKey1)
        Me.pnlBody.Controls.Add(Me.InLine4)
        Me.pnlBody.Controls.Add(Me.InLine3)
        Me.pnlBody.Controls.Add(Me.InLine2)
        Me.pnlBody.Controls.Add(Me.InLine1)
        Me.pnlBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBody.Location = New System.Drawing.Point(0, 0)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(367, 119)
        Me.pnlBody.TabIndex = 0
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName.Location = New System.Drawing.Point(38, 28)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(422, 18)
        Me.lblName.TabIndex = 3
        Me.lblName.Text = "テキスト記載のシリアルキーを入力してください。"
        '
        'tbxSerialKey5
        '
        Me.tbxSerialKey5.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.tbxSerialKey5.Location = New System.Drawing.Point(290, 60)
        Me.tbxSerialKey5.MaxLength = 5
        Me.tbxSerialKey5.Name = "tbxSerialKey5"
        Me.tbxSerialKey5.Size = New System.Drawing.Size(60, 25)
        Me.tbxSerialKey5.TabIndex = 4
        '
        'tbxSerialKey4
        '
        Me.tbxSerialKey4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.tbxSerialKey4.Location = New System.Drawing.Point(221, 60)
        Me.tbxSerialKey4.MaxLength = 5
        Me.tbxSerialKey4.Name = "tbxSerialKey4"
        Me.tbxSerialKey4.Size = New System.Drawing.Size(60, 25)
        Me.tbxSerialKey4.TabIndex = 3
        '
        'tbxSerialKey3
        '
        Me.tbxSerialKey3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.tbxSerialKey3.Location = New System.Drawing.Point(152, 60)
        Me.tbxSerialKey3.MaxLength = 5
        Me.tbxSerialKey3.Name = "tbxSerialKey3"
        Me.tbxSerialKey3.Size = New System.Drawing.Size(60, 25)
        Me.tbxSerialKey3.TabIndex = 2
        '
        'tbxSerialKey2
        '
        Me.tbxSerialKey2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.tbxSerialKey2.Location = New System.Drawing.Point(83, 60)
        Me.tbxSerialKey2.MaxLength = 5
        Me.tbxSerialKey2.Name = "tbxSerialKey2"
        Me.tbxSerialKey2.Size = New System.Drawing.Size(60, 25)
        Me.tbxSerialKey2.TabIndex = 1
        '
        'tbxSerialKey1
        '
        Me.tbxSerialKey1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.tbxSerialKey1.Location = New System.Drawing.Point(15, 60)
        Me.tbxSerialKey1.MaxLength = 5
        Me.tbxSerialKey1.Name = "tbxSerialKey1"
        Me.tbxSerialKey1.Size = New System.Drawing.Size(60, 25)
        Me.tbxSerialKey1.TabIndex = 0
        '
        'InLine4
        '
        Me.InLine4.AutoSize = True
        Me.InLine4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.InLine4.Location = New System.Drawing.Point(281, 64)
        Me.InLine4.Name = "InLine4"
        Me.InLine4.Size = New System.Drawing.Size(17, 18)
        Me.InLine4.TabIndex = 8
        Me.InLine4.Text = "-"
        '
        'InLine3
        '
        Me.InLine3.AutoSize = True
        Me.InLine3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.InLine3.Location = New System.Drawing.Point(212, 64)
        Me.InLine3.Name = "InLine3"
        Me.InLine3.Size = New System.Drawing.Size(17, 18)
        Me.InLine3.TabIndex = 7
        Me.InLine3.Text = "-"
        '
        'InLine2
        '
        Me.InLine2.AutoSize = True
        Me.InLine2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.InLine2.Location = New System.Drawing.Point(143, 64)
        Me.InLine2.Name = "InLine2"
        Me.InLine2.Size = New System.Drawing.Size(17, 18)
        Me.InLine2.TabIndex = 6
        Me.InLine2.Text = "-"
        '
        'InLine1
        '
        Me.InLine1.AutoSize = True
        Me.InLine1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.InLine1.Location = New System.Drawing.Point(75, 64)
        Me.InLine1.Name = "InLine1"
        Me.InLine1.Size = New System.Drawing.Size(17, 18)
        Me.InLine1.TabIndex = 5
        Me.InLine1.Text = "-"
        '
        'dlgInputSerialKey
        '
        Me.AcceptButton = Me.btnYes
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnNo
        Me.ClientSize = New System.Drawing.Size(367, 169)
        Me.Controls.Add(Me.pnlBody)
        Me.Controls.Add(Me.pnlFooter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgInputSerialKey"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "dlgInputName"
        Me.pnlFooter.ResumeLayout(False)
        Me.pnlBody.ResumeLayout(False)
        Me.pnlBody.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnYes As System.Windows.Forms.Button
    Friend WithEvents btnNo As System.Windows.Forms.Button
    Friend WithEvents pnlFooter As System.Windows.Forms.Panel
    Friend WithEvents pnlBody As System.Windows.Forms.Panel
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents tbxSerialKey5 As System.Windows.Forms.TextBox
    Friend WithEvents tbxSerialKey4 As System.Windows.Forms.TextBox
    Friend WithEvents tbxSerialKey3 As System.Windows.Forms.TextBox
    Friend WithEvents tbxSerialKey2 As System.Windows.Forms.TextBox
    Friend WithEvents tbxSerialKey1 As System.Windows.Forms.TextBox
    Friend WithEvents InLine4 As System.Windows.Forms.Label
    Friend WithEvents InLine3 As System.Windows.Forms.Label
    Friend WithEvents InLine2 As System.Windows.Forms.Label
    Friend WithEvents InLine1 As System.Windows.Forms.Label
End Class
