<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ファイルFTSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.閉じるCTSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.成績RTSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.今までの成績RTSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.成績のクリアCTSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.正誤音STSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.丸付けMTSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.ヘルプHTSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.操作説明MTSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.バージョン情報ATSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイルFTSMI, Me.成績RTSMI, Me.ToolStripMenuItem1, Me.ヘルプHTSMI})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(800, 24)
        Me.MenuStrip1.TabIndex = 4
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ファイルFTSMI
        '
        Me.ファイルFTSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.閉じるCTSMI})
        Me.ファイルFTSMI.Name = "ファイルFTSMI"
        Me.ファイルFTSMI.Size = New System.Drawing.Size(67, 20)
        Me.ファイルFTSMI.Text = "ファイル(&F)"
        '
        '閉じるCTSMI
        '
        Me.閉じるCTSMI.Name = "閉じるCTSMI"
        Me.閉じるCTSMI.Size = New System.Drawing.Size(119, 22)
        Me.閉じるCTSMI.Text = "閉じる(&C)"
        '
        '成績RTSMI
        '
        Me.成績RTSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.今までの成績RTSMI, Me.成績のクリアCTSMI})
        Me.成績RTSMI.Name = "成績RTSMI"
        Me.成績RTSMI.Size = New System.Drawing.Size(58, 20)
        Me.成績RTSMI.Text = "成績(&R)"
        '
        '今までの成績RTSMI
        '
        Me.今までの成績RTSMI.Name = "今までの成績RTSMI"
        Me.今までの成績RTSMI.Size = New System.Drawing.Size(154, 22)
        Me.今までの成績RTSMI.Text = "今までの成績(&R)"
        '
        '成績のクリアCTSMI
        '
        Me.成績のクリアCTSMI.Name = "成績のクリアCTSMI"
        Me.成績のクリアCTSMI.Size = New System.Drawing.Size(154, 22)
        Me.成績のクリアCTSMI.Text = "成績のクリア(&C)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.正誤音STSMI, Me.丸付けMTSMI})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(57, 20)
        Me.ToolStripMenuItem1.Text = "設定(&S)"
        '
        '正誤音STSMI
        '
        Me.正誤音STSMI.Name = "正誤音STSMI"
        Me.正誤音STSMI.Size = New System.Drawing.Size(155, 22)
        Me.正誤音STSMI.Text = "正誤音を出す(&S)"
        '
        '丸付けMTSMI
        '
        Me.丸付けMTSMI.Name = "丸付けMTSMI"
        Me.丸付けMTSMI.Size = New System.Drawing.Size(155, 22)
        Me.丸付けMTSMI.Text = "丸付けをする(&M)"
        '
        'ヘルプHTSMI
        '
        Me.ヘルプHTSMI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.操作説明MTSMI, Me.バージョン情報ATSMI})
        Me.ヘルプHTSMI.Name = "ヘルプHTSMI"
        Me.ヘルプHTSMI.Size = New System.Drawing.Size(65, 20)
        Me.ヘルプHTSMI.Text = "ヘルプ(&H)"
        '
        '操作説明MTSMI
        '
        Me.操作説明MTSMI.Name = "操作説明MTSMI"
        Me.操作説明MTSMI.Size = New System.Drawing.Size(158, 22)
        Me.操作説明MTSMI.Text = "操作説明(&M)"
        '
        'バージョン情報ATSMI
        '
        Me.バージョン情報ATSMI.Name = "バージョン情報ATSMI"
        Me.バージョン情報ATSMI.Size = New System.Drawing.Size(158, 22)
        Me.バージョン情報ATSMI.Text = "バージョン情報(&A)"
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormMain"
        Me.Text = "・・・・・"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents ファイルFTSMI As ToolStripMenuItem
    Friend WithEvents 閉じるCTSMI As ToolStripMenuItem
    Friend WithEvents 成績RTSMI As ToolStripMenuItem
    Friend WithEvents 今までの成績RTSMI As ToolStripMenuItem
    Friend WithEvents 成績のクリアCTSMI As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents 正誤音STSMI As ToolStripMenuItem
    Friend WithEvents 丸付けMTSMI As ToolStripMenuItem
    Friend WithEvents ヘルプHTSMI As ToolStripMenuItem
    Friend WithEvents 操作説明MTSMI As ToolStripMenuItem
    Friend WithEvents バージョン情報ATSMI As ToolStripMenuItem
End Class
