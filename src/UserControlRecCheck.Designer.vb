<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UserControlRecCheck
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControlRecCheck))
        Me.ToolStripRecCheck = New System.Windows.Forms.ToolStrip()
        Me.TSLblInputLevel = New System.Windows.Forms.ToolStripLabel()
        Me.TSBtnSoundRec = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnSoundRecStop = New System.Windows.Forms.ToolStripButton()
        Me.TSTBPreLebelColor = New System.Windows.Forms.ToolStripTextBox()
        Me.TSTBPreLebelWord = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator40 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnSoundPlay = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnSoundStop = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripBtnSetting = New System.Windows.Forms.ToolStripButton()
        Me.TimerPlay = New System.Windows.Forms.Timer(Me.components)
        Me.TimerRec = New System.Windows.Forms.Timer(Me.components)
        Me.GrpBRecCheck = New System.Windows.Forms.GroupBox()
        Me.ToolStripRecCheck.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripRecCheck
        '
        Me.ToolStripRecCheck.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripRecCheck.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripRecCheck.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSLblInputLevel, Me.TSBtnSoundRec, Me.TSBtnSoundRecStop, Me.TSTBPreLebelColor, Me.TSTBPreLebelWord, Me.ToolStripSeparator40, Me.TSBtnSoundPlay, Me.TSBtnSoundStop, Me.ToolStripSeparator34, Me.ToolStripBtnSetting})
        Me.ToolStripRecCheck.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripRecCheck.Name = "ToolStripRecCheck"
        Me.ToolStripRecCheck.Size = New System.Drawing.Size(1162, 31)
        Me.ToolStripRecCheck.TabIndex = 1048
        '
        'TSLblInputLevel
        '
        Me.TSLblInputLevel.BackColor = System.Drawing.SystemColors.Control
        Me.TSLblInputLevel.Name = "TSLblInputLevel"
        Me.TSLblInputLevel.Size = New System.Drawing.Size(178, 28)
        Me.TSLblInputLevel.Text = "入力音声のレベル（最大10秒）："
        '
        'TSBtnSoundRec
        '
        Me.TSBtnSoundRec.Image = CType(resources.GetObject("TSBtnSoundRec.Image"), System.Drawing.Image)
        Me.TSBtnSoundRec.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnSoundRec.Name = "TSBtnSoundRec"
        Me.TSBtnSoundRec.Size = New System.Drawing.Size(83, 28)
        Me.TSBtnSoundRec.Text = "録音開始"
        '
        'TSBtnSoundRecStop
        '
        Me.TSBtnSoundRecStop.Enabled = False
        Me.TSBtnSoundRecStop.Image = CType(resources.GetObject("TSBtnSoundRecStop.Image"), System.Drawing.Image)
        Me.TSBtnSoundRecStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnSoundRecStop.Name = "TSBtnSoundRecStop"
        Me.TSBtnSoundRecStop.Size = New System.Drawing.Size(83, 28)
        Me.TSBtnSoundRecStop.Text = "録音停止"
        '
        'TSTBPreLebelColor
        '
        Me.TSTBPreLebelColor.AutoSize = False
        Me.TSTBPreLebelColor.BackColor = System.Drawing.Color.White
        Me.TSTBPreLebelColor.Name = "TSTBPreLebelColor"
        Me.TSTBPreLebelColor.ReadOnly = True
        Me.TSTBPreLebelColor.Size = New System.Drawing.Size(20, 25)
        '
        'TSTBPreLebelWord
        '
        Me.TSTBPreLebelWord.AutoSize = False
        Me.TSTBPreLebelWord.ForeColor = System.Drawing.Color.Black
        Me.TSTBPreLebelWord.Name = "TSTBPreLebelWord"
        Me.TSTBPreLebelWord.Size = New System.Drawing.Size(80, 28)
        Me.TSTBPreLebelWord.Text = "状態の目安"
        Me.TSTBPreLebelWord.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripSeparator40
        '
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        Me.ToolStripSeparator40.Size = New System.Drawing.Size(6, 31)
        '
        'TSBtnSoundPlay
        '
        Me.TSBtnSoundPlay.Image = CType(resources.GetObject("TSBtnSoundPlay.Image"), System.Drawing.Image)
        Me.TSBtnSoundPlay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnSoundPlay.Name = "TSBtnSoundPlay"
        Me.TSBtnSoundPlay.Size = New System.Drawing.Size(59, 28)
        Me.TSBtnSoundPlay.Text = "再生"
        '
        'TSBtnSoundStop
        '
        Me.TSBtnSoundStop.Enabled = False
        Me.TSBtnSoundStop.Image = CType(resources.GetObject("TSBtnSoundStop.Image"), System.Drawing.Image)
        Me.TSBtnSoundStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnSoundStop.Name = "TSBtnSoundStop"
        Me.TSBtnSoundStop.Size = New System.Drawing.Size(59, 28)
        Me.TSBtnSoundStop.Text = "停止"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New System.Drawing.Size(6, 31)
        '
        'ToolStripBtnSetting
        '
        Me.ToolStripBtnSetting.Image = CType(resources.GetObject("ToolStripBtnSetting.Image"), System.Drawing.Image)
        Me.ToolStripBtnSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtnSetting.Name = "ToolStripBtnSetting"
        Me.ToolStripBtnSetting.Size = New System.Drawing.Size(83, 28)
        Me.ToolStripBtnSetting.Text = "説明動画"
        '
        'TimerPlay
        '
        '
        'TimerRec
        '
        Me.TimerRec.Interval = 1000
        '
        'GrpBRecCheck
        '
        Me.GrpBRecCheck.Location = New System.Drawing.Point(738, 3)
        Me.GrpBRecCheck.Name = "GrpBRecCheck"
        Me.GrpBRecCheck.Size = New System.Drawing.Size(24, 20)
        Me.GrpBRecCheck.TabIndex = 1049
        Me.GrpBRecCheck.TabStop = False
        Me.GrpBRecCheck.Visible = False
        '
        'UserControlRecCheck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GrpBRecCheck)
        Me.Controls.Add(Me.ToolStripRecCheck)
        Me.Name = "UserControlRecCheck"
        Me.Size = New System.Drawing.Size(1162, 37)
        Me.ToolStripRecCheck.ResumeLayout(False)
        Me.ToolStripRecCheck.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TSLblInputLevel As ToolStripLabel

    Friend WithEvents TSBtnSoundRec As ToolStripButton

    Friend WithEvents TSBtnSoundRecStop As ToolStripButton

    Friend WithEvents TSTBPreLebelColor As ToolStripTextBox

    Friend WithEvents TSTBPreLebelWord As ToolStripLabel

    Friend WithEvents ToolStripSeparator40 As ToolStripSeparator

    Friend WithEvents TSBtnSoundPlay As ToolStripButton

    Friend WithEvents TSBtnSoundStop As ToolStripButton

    Friend WithEvents ToolStripSeparator34 As ToolStripSeparator

    Friend WithEvents TimerPlay As Timer

    Friend WithEvents TimerRec As Timer

    Friend WithEvents ToolStripBtnSetting As ToolStripButton

    Friend WithEvents ToolStripRecCheck As ToolStrip
    Friend WithEvents GrpBRecCheck As GroupBox
End Class
