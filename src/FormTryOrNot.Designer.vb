<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormTryOrNot
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LblMsg = New System.Windows.Forms.Label()
        Me.BtnYes = New System.Windows.Forms.Button()
        Me.BtnNo = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblMsg
        '
        Me.LblMsg.AutoSize = True
        Me.LblMsg.Location = New System.Drawing.Point(20, 14)
        Me.LblMsg.Name = "LblMsg"
        Me.LblMsg.TabIndex = 0
        '
        'BtnYes
        '
        Me.BtnYes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.BtnYes.Location = New System.Drawing.Point(50, 100)
        Me.BtnYes.Name = "BtnYes"
        Me.BtnYes.Size = New System.Drawing.Size(90, 33)
        Me.BtnYes.TabIndex = 1
        Me.BtnYes.Text = "はい"
        Me.BtnYes.UseVisualStyleBackColor = True
        '
        'BtnNo
        '
        Me.BtnNo.DialogResult = System.Windows.Forms.DialogResult.No
        Me.BtnNo.Location = New System.Drawing.Point(160, 100)
        Me.BtnNo.Name = "BtnNo"
        Me.BtnNo.Size = New System.Drawing.Size(90, 33)
        Me.BtnNo.TabIndex = 2
        Me.BtnNo.Text = "いいえ"
        Me.BtnNo.UseVisualStyleBackColor = True
        '
        'FormTryOrNot
        '
        Me.ClientSize = New System.Drawing.Size(299, 150)
        Me.Controls.Add(Me.BtnNo)
        Me.Controls.Add(Me.BtnYes)
        Me.Controls.Add(Me.LblMsg)
        Me.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormTryOrNot"
        Me.ShowInTaskbar = False
        Me.Text = "おわり"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblMsg As Label
    Friend WithEvents BtnYes As Button
    Friend WithEvents BtnNo As Button
End Class
