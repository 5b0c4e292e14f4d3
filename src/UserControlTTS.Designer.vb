<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControlTTS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControlTTS))
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.TSLblTTSTitle = New System.Windows.Forms.ToolStripLabel()
        Me.TSComBTTS = New System.Windows.Forms.ToolStripComboBox()
        Me.TSBtnTTSPlay = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnTTSStop = New System.Windows.Forms.ToolStripButton()
        Me.GrpBTTS = New System.Windows.Forms.GroupBox()
        Me.ToolStrip3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip3
        '
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSLblTTSTitle, Me.TSComBTTS, Me.TSBtnTTSPlay, Me.TSBtnTTSStop})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(1164, 39)
        Me.ToolStrip3.TabIndex = 1050
        Me.ToolStrip3.Text = "ToolStrip7"
        '
        'TSLblTTSTitle
        '
        Me.TSLblTTSTitle.Name = "TSLblTTSTitle"
        Me.TSLblTTSTitle.Size = New System.Drawing.Size(64, 36)
        Me.TSLblTTSTitle.Text = "読み上げ："
        '
        'TSComBTTS
        '
        Me.TSComBTTS.Name = "TSComBTTS"
        Me.TSComBTTS.Size = New System.Drawing.Size(280, 39)
        '
        'TSBtnTTSPlay
        '
        Me.TSBtnTTSPlay.Image = CType(resources.GetObject("TSBtnTTSPlay.Image"), System.Drawing.Image)
        Me.TSBtnTTSPlay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnTTSPlay.Name = "TSBtnTTSPlay"
        Me.TSBtnTTSPlay.Size = New System.Drawing.Size(67, 36)
        Me.TSBtnTTSPlay.Text = "開始"
        Me.TSBtnTTSPlay.ToolTipText = "読上げ"
        '
        'TSBtnTTSStop
        '
        Me.TSBtnTTSStop.Enabled = False
        Me.TSBtnTTSStop.Image = CType(resources.GetObject("TSBtnTTSStop.Image"), System.Drawing.Image)
        Me.TSBtnTTSStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnTTSStop.Name = "TSBtnTTSStop"
        Me.TSBtnTTSStop.Size = New System.Drawing.Size(67, 36)
        Me.TSBtnTTSStop.Text = "停止"
        '
        'GrpBTTS
        '
        Me.GrpBTTS.Location = New System.Drawing.Point(570, 11)
        Me.GrpBTTS.Name = "GrpBTTS"
        Me.GrpBTTS.Size = New System.Drawing.Size(24, 20)
        Me.GrpBTTS.TabIndex = 1051
        Me.GrpBTTS.TabStop = False
        Me.GrpBTTS.Visible = False
        '
        'UserControlTTS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GrpBTTS)
        Me.Controls.Add(Me.ToolStrip3)
        Me.Name = "UserControlTTS"
        Me.Size = New System.Drawing.Size(1164, 42)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip3 As ToolStrip
    Friend WithEvents TSLblTTSTitle As ToolStripLabel
    Friend WithEvents TSComBTTS As ToolStripComboBox
    Friend WithEvents TSBtnTTSPlay As ToolStripButton
    Friend WithEvents TSBtnTTSStop As ToolStripButton
    Friend WithEvents GrpBTTS As GroupBox
End Class
