<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSRStart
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSRStart))
        Me.LblTop = New System.Windows.Forms.Label()
        Me.LblMicLine2 = New System.Windows.Forms.Label()
        Me.LblMivLine1 = New System.Windows.Forms.Label()
        Me.BtnRecDevice = New System.Windows.Forms.Button()
        Me.LblRecLine1 = New System.Windows.Forms.Label()
        Me.LblRecLine2 = New System.Windows.Forms.Label()
        Me.LblRecLine3 = New System.Windows.Forms.Label()
        Me.LblRecLine3A = New System.Windows.Forms.Label()
        Me.LblRecLine3B = New System.Windows.Forms.Label()
        Me.BtnBack = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnStart = New System.Windows.Forms.Button()
        Me.RBtnMic = New System.Windows.Forms.RadioButton()
        Me.RBtnRec = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BtnRecDediceSetting = New System.Windows.Forms.Button()
        Me.BtnMicDediceSetting = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblTop
        '
        Me.LblTop.AutoSize = True
        Me.LblTop.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTop.Location = New System.Drawing.Point(12, 15)
        Me.LblTop.Name = "LblTop"
        Me.LblTop.Size = New System.Drawing.Size(152, 20)
        Me.LblTop.TabIndex = 0
        Me.LblTop.Text = "音声認識を開始します。"
        '
        'LblMicLine2
        '
        Me.LblMicLine2.AutoSize = True
        Me.LblMicLine2.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblMicLine2.Location = New System.Drawing.Point(41, 73)
        Me.LblMicLine2.Name = "LblMicLine2"
        Me.LblMicLine2.Size = New System.Drawing.Size(425, 20)
        Me.LblMicLine2.TabIndex = 2
        Me.LblMicLine2.Text = "録音デバイスの「既定のデバイス」を「マイク」に設定してください。"
        '
        'LblMivLine1
        '
        Me.LblMivLine1.AutoSize = True
        Me.LblMivLine1.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblMivLine1.Location = New System.Drawing.Point(41, 45)
        Me.LblMivLine1.Name = "LblMivLine1"
        Me.LblMivLine1.Size = New System.Drawing.Size(243, 20)
        Me.LblMivLine1.TabIndex = 3
        Me.LblMivLine1.Text = "パソコンにマイクを接続してください。"
        '
        'BtnRecDevice
        '
        Me.BtnRecDevice.BackColor = System.Drawing.SystemColors.Control
        Me.BtnRecDevice.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnRecDevice.Image = CType(resources.GetObject("BtnRecDevice.Image"), System.Drawing.Image)
        Me.BtnRecDevice.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnRecDevice.Location = New System.Drawing.Point(16, 333)
        Me.BtnRecDevice.Name = "BtnRecDevice"
        Me.BtnRecDevice.Size = New System.Drawing.Size(114, 40)
        Me.BtnRecDevice.TabIndex = 4
        Me.BtnRecDevice.Text = "録音デバイス"
        Me.BtnRecDevice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnRecDevice.UseVisualStyleBackColor = False
        '
        'LblRecLine1
        '
        Me.LblRecLine1.AutoSize = True
        Me.LblRecLine1.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRecLine1.Location = New System.Drawing.Point(41, 133)
        Me.LblRecLine1.Name = "LblRecLine1"
        Me.LblRecLine1.Size = New System.Drawing.Size(282, 20)
        Me.LblRecLine1.TabIndex = 3
        Me.LblRecLine1.Text = "文字化する音声ファイルを設定してください。"
        '
        'LblRecLine2
        '
        Me.LblRecLine2.AutoSize = True
        Me.LblRecLine2.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRecLine2.Location = New System.Drawing.Point(41, 161)
        Me.LblRecLine2.Name = "LblRecLine2"
        Me.LblRecLine2.Size = New System.Drawing.Size(490, 20)
        Me.LblRecLine2.TabIndex = 2
        Me.LblRecLine2.Text = "録音デバイスの「既定のデバイス」を「ステレオミキサー」に設定してください。"
        '
        'LblRecLine3
        '
        Me.LblRecLine3.AutoSize = True
        Me.LblRecLine3.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRecLine3.Location = New System.Drawing.Point(41, 189)
        Me.LblRecLine3.Name = "LblRecLine3"
        Me.LblRecLine3.Size = New System.Drawing.Size(425, 20)
        Me.LblRecLine3.TabIndex = 2
        Me.LblRecLine3.Text = "「プレーヤー同期」にチェックが入っていることを確認してください。"
        '
        'LblRecLine3A
        '
        Me.LblRecLine3A.AutoSize = True
        Me.LblRecLine3A.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRecLine3A.ForeColor = System.Drawing.Color.Red
        Me.LblRecLine3A.Location = New System.Drawing.Point(41, 217)
        Me.LblRecLine3A.Name = "LblRecLine3A"
        Me.LblRecLine3A.Size = New System.Drawing.Size(529, 20)
        Me.LblRecLine3A.TabIndex = 2
        Me.LblRecLine3A.Text = "※チェックが入っていると、音声認識開始後に自動で音声ファイルの再生を開始します。"
        '
        'LblRecLine3B
        '
        Me.LblRecLine3B.AutoSize = True
        Me.LblRecLine3B.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblRecLine3B.ForeColor = System.Drawing.Color.Red
        Me.LblRecLine3B.Location = New System.Drawing.Point(41, 245)
        Me.LblRecLine3B.Name = "LblRecLine3B"
        Me.LblRecLine3B.Size = New System.Drawing.Size(581, 20)
        Me.LblRecLine3B.TabIndex = 2
        Me.LblRecLine3B.Text = "※チェックが入っていなくても、音声認識開始後に音声ファイルを再生すれば、文字化できます。"
        '
        'BtnBack
        '
        Me.BtnBack.BackColor = System.Drawing.Color.LemonChiffon
        Me.BtnBack.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnBack.Location = New System.Drawing.Point(500, 333)
        Me.BtnBack.Name = "BtnBack"
        Me.BtnBack.Size = New System.Drawing.Size(149, 40)
        Me.BtnBack.TabIndex = 5
        Me.BtnBack.Text = "音声認識を実行せず戻る"
        Me.BtnBack.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(279, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(373, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "「閉じる」ボタンをクリックすると、音声認識を開始します。"
        '
        'BtnStart
        '
        Me.BtnStart.BackColor = System.Drawing.Color.LemonChiffon
        Me.BtnStart.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnStart.Location = New System.Drawing.Point(235, 333)
        Me.BtnStart.Name = "BtnStart"
        Me.BtnStart.Size = New System.Drawing.Size(190, 40)
        Me.BtnStart.TabIndex = 6
        Me.BtnStart.Text = "実行"
        Me.BtnStart.UseVisualStyleBackColor = False
        '
        'RBtnMic
        '
        Me.RBtnMic.AutoSize = True
        Me.RBtnMic.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RBtnMic.Location = New System.Drawing.Point(8, 13)
        Me.RBtnMic.Name = "RBtnMic"
        Me.RBtnMic.Size = New System.Drawing.Size(170, 24)
        Me.RBtnMic.TabIndex = 7
        Me.RBtnMic.Text = "マイクによる音声文字化"
        Me.RBtnMic.UseVisualStyleBackColor = True
        '
        'RBtnRec
        '
        Me.RBtnRec.AutoSize = True
        Me.RBtnRec.Checked = True
        Me.RBtnRec.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RBtnRec.Location = New System.Drawing.Point(8, 101)
        Me.RBtnRec.Name = "RBtnRec"
        Me.RBtnRec.Size = New System.Drawing.Size(183, 24)
        Me.RBtnRec.TabIndex = 8
        Me.RBtnRec.TabStop = True
        Me.RBtnRec.Text = "録音音声を再生して文字化"
        Me.RBtnRec.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BtnRecDediceSetting)
        Me.GroupBox1.Controls.Add(Me.BtnMicDediceSetting)
        Me.GroupBox1.Controls.Add(Me.RBtnMic)
        Me.GroupBox1.Controls.Add(Me.RBtnRec)
        Me.GroupBox1.Controls.Add(Me.LblMicLine2)
        Me.GroupBox1.Controls.Add(Me.LblRecLine2)
        Me.GroupBox1.Controls.Add(Me.LblRecLine3)
        Me.GroupBox1.Controls.Add(Me.LblRecLine3A)
        Me.GroupBox1.Controls.Add(Me.LblRecLine3B)
        Me.GroupBox1.Controls.Add(Me.LblRecLine1)
        Me.GroupBox1.Controls.Add(Me.LblMivLine1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 38)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(633, 277)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        '
        'BtnRecDediceSetting
        '
        Me.BtnRecDediceSetting.BackColor = System.Drawing.Color.Honeydew
        Me.BtnRecDediceSetting.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnRecDediceSetting.Image = CType(resources.GetObject("BtnRecDediceSetting.Image"), System.Drawing.Image)
        Me.BtnRecDediceSetting.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnRecDediceSetting.Location = New System.Drawing.Point(529, 151)
        Me.BtnRecDediceSetting.Name = "BtnRecDediceSetting"
        Me.BtnRecDediceSetting.Size = New System.Drawing.Size(96, 37)
        Me.BtnRecDediceSetting.TabIndex = 10
        Me.BtnRecDediceSetting.Text = "説明動画"
        Me.BtnRecDediceSetting.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnRecDediceSetting.UseVisualStyleBackColor = False
        '
        'BtnMicDediceSetting
        '
        Me.BtnMicDediceSetting.BackColor = System.Drawing.Color.Honeydew
        Me.BtnMicDediceSetting.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnMicDediceSetting.Image = CType(resources.GetObject("BtnMicDediceSetting.Image"), System.Drawing.Image)
        Me.BtnMicDediceSetting.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnMicDediceSetting.Location = New System.Drawing.Point(462, 65)
        Me.BtnMicDediceSetting.Name = "BtnMicDediceSetting"
        Me.BtnMicDediceSetting.Size = New System.Drawing.Size(96, 37)
        Me.BtnMicDediceSetting.TabIndex = 9
        Me.BtnMicDediceSetting.Text = "説明動画"
        Me.BtnMicDediceSetting.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnMicDediceSetting.UseVisualStyleBackColor = False
        '
        'FormSRStart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(661, 394)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BtnStart)
        Me.Controls.Add(Me.BtnBack)
        Me.Controls.Add(Me.BtnRecDevice)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LblTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSRStart"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "音声認識の開始"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblTop As Label
    Friend WithEvents LblMicLine2 As Label
    Friend WithEvents LblMivLine1 As Label
    Friend WithEvents BtnRecDevice As Button
    Friend WithEvents LblRecLine1 As Label
    Friend WithEvents LblRecLine2 As Label
    Friend WithEvents BtnBack As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents BtnStart As Button
    Friend WithEvents RBtnMic As RadioButton
    Friend WithEvents RBtnRec As RadioButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents BtnRecDediceSetting As Button
    Friend WithEvents BtnMicDediceSetting As Button
    Public WithEvents LblRecLine3 As Label
    Public WithEvents LblRecLine3A As Label
    Public WithEvents LblRecLine3B As Label
End Class
