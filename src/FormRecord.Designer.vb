<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormRecord
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormRecord))
        Me.LblResult3 = New System.Windows.Forms.Label()
        Me.LblResult2 = New System.Windows.Forms.Label()
        Me.LblResult1 = New System.Windows.Forms.Label()
        Me.lblMem100 = New System.Windows.Forms.Label()
        Me.lblMem50 = New System.Windows.Forms.Label()
        Me.lblMem0 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CPBar3 = New ColorProgressBar()
        Me.CPBar2 = New ColorProgressBar()
        Me.CPBar1 = New ColorProgressBar()
        Me.SuspendLayout()
        '
        'LblResult3
        '
        Me.LblResult3.AutoSize = True
        Me.LblResult3.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblResult3.Location = New System.Drawing.Point(717, 116)
        Me.LblResult3.Name = "LblResult3"
        Me.LblResult3.Size = New System.Drawing.Size(68, 18)
        Me.LblResult3.TabIndex = 97
        Me.LblResult3.Text = "LblResult3"
        '
        'LblResult2
        '
        Me.LblResult2.AutoSize = True
        Me.LblResult2.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblResult2.Location = New System.Drawing.Point(717, 82)
        Me.LblResult2.Name = "LblResult2"
        Me.LblResult2.Size = New System.Drawing.Size(68, 18)
        Me.LblResult2.TabIndex = 96
        Me.LblResult2.Text = "LblResult2"
        '
        'LblResult1
        '
        Me.LblResult1.AutoSize = True
        Me.LblResult1.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblResult1.Location = New System.Drawing.Point(659, 37)
        Me.LblResult1.Name = "LblResult1"
        Me.LblResult1.Size = New System.Drawing.Size(68, 18)
        Me.LblResult1.TabIndex = 95
        Me.LblResult1.Text = "LblResult1"
        '
        'lblMem100
        '
        Me.lblMem100.AutoSize = True
        Me.lblMem100.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMem100.Location = New System.Drawing.Point(425, 9)
        Me.lblMem100.Name = "lblMem100"
        Me.lblMem100.Size = New System.Drawing.Size(44, 18)
        Me.lblMem100.TabIndex = 94
        Me.lblMem100.Text = "１００"
        '
        'lblMem50
        '
        Me.lblMem50.AutoSize = True
        Me.lblMem50.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMem50.Location = New System.Drawing.Point(387, 9)
        Me.lblMem50.Name = "lblMem50"
        Me.lblMem50.Size = New System.Drawing.Size(32, 18)
        Me.lblMem50.TabIndex = 93
        Me.lblMem50.Text = "５０"
        '
        'lblMem0
        '
        Me.lblMem0.AutoSize = True
        Me.lblMem0.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMem0.Location = New System.Drawing.Point(243, 9)
        Me.lblMem0.Name = "lblMem0"
        Me.lblMem0.Size = New System.Drawing.Size(20, 18)
        Me.lblMem0.TabIndex = 92
        Me.lblMem0.Text = "０"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(230, 20)
        Me.Label3.TabIndex = 89
        Me.Label3.Text = "３．分数、小数、整数のまじった計算"
        '
        'Label2
        '
        Me.Label2.AutoEllipsis = True
        Me.Label2.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(230, 20)
        Me.Label2.TabIndex = 88
        Me.Label2.Text = "２．小数を分数になおし、それを既約分数にする"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(230, 20)
        Me.Label1.TabIndex = 87
        Me.Label1.Text = "１．小数を分数になおす"
        '
        'CPBar3
        '
        Me.CPBar3.BackColor = System.Drawing.SystemColors.Window
        Me.CPBar3.Location = New System.Drawing.Point(267, 130)
        Me.CPBar3.Name = "CPBar3"
        Me.CPBar3.Size = New System.Drawing.Size(300, 23)
        Me.CPBar3.TabIndex = 104
        '
        'CPBar2
        '
        Me.CPBar2.BackColor = System.Drawing.SystemColors.Window
        Me.CPBar2.Location = New System.Drawing.Point(267, 79)
        Me.CPBar2.Name = "CPBar2"
        Me.CPBar2.Size = New System.Drawing.Size(300, 23)
        Me.CPBar2.TabIndex = 103
        '
        'CPBar1
        '
        Me.CPBar1.BackColor = System.Drawing.SystemColors.Window
        Me.CPBar1.Location = New System.Drawing.Point(267, 40)
        Me.CPBar1.Name = "CPBar1"
        Me.CPBar1.Size = New System.Drawing.Size(300, 23)
        Me.CPBar1.TabIndex = 102
        '
        'FormRecord
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.CPBar3)
        Me.Controls.Add(Me.CPBar2)
        Me.Controls.Add(Me.CPBar1)
        Me.Controls.Add(Me.LblResult3)
        Me.Controls.Add(Me.LblResult2)
        Me.Controls.Add(Me.LblResult1)
        Me.Controls.Add(Me.lblMem100)
        Me.Controls.Add(Me.lblMem50)
        Me.Controls.Add(Me.lblMem0)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormRecord"
        Me.Text = "今までの成績"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblResult3 As Label
    Friend WithEvents LblResult2 As Label
    Friend WithEvents LblResult1 As Label
    Friend WithEvents lblMem100 As Label
    Friend WithEvents lblMem50 As Label
    Friend WithEvents lblMem0 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents CPBar1 As ColorProgressBar
    Friend WithEvents CPBar2 As ColorProgressBar
    Friend WithEvents CPBar3 As ColorProgressBar
End Class
