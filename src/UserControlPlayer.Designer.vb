<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UserControlPlayer
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControlPlayer))
        Dim Thumb1 As GrapeCity.Win.Bars.Thumb = New GrapeCity.Win.Bars.Thumb()
        Dim Thumb2 As GrapeCity.Win.Bars.Thumb = New GrapeCity.Win.Bars.Thumb()
        Dim DateHourField1 As GrapeCity.Win.Editors.Fields.DateHourField = New GrapeCity.Win.Editors.Fields.DateHourField()
        Dim DateLiteralField2 As GrapeCity.Win.Editors.Fields.DateLiteralField = New GrapeCity.Win.Editors.Fields.DateLiteralField()
        Dim DateMinuteField1 As GrapeCity.Win.Editors.Fields.DateMinuteField = New GrapeCity.Win.Editors.Fields.DateMinuteField()
        Dim DateLiteralField1 As GrapeCity.Win.Editors.Fields.DateLiteralField = New GrapeCity.Win.Editors.Fields.DateLiteralField()
        Dim DateSecondField1 As GrapeCity.Win.Editors.Fields.DateSecondField = New GrapeCity.Win.Editors.Fields.DateSecondField()
        Dim DateHourField2 As GrapeCity.Win.Editors.Fields.DateHourField = New GrapeCity.Win.Editors.Fields.DateHourField()
        Dim DateLiteralField4 As GrapeCity.Win.Editors.Fields.DateLiteralField = New GrapeCity.Win.Editors.Fields.DateLiteralField()
        Dim DateMinuteField3 As GrapeCity.Win.Editors.Fields.DateMinuteField = New GrapeCity.Win.Editors.Fields.DateMinuteField()
        Dim DateLiteralField3 As GrapeCity.Win.Editors.Fields.DateLiteralField = New GrapeCity.Win.Editors.Fields.DateLiteralField()
        Dim DateSecondField2 As GrapeCity.Win.Editors.Fields.DateSecondField = New GrapeCity.Win.Editors.Fields.DateSecondField()
        Dim Thumb3 As GrapeCity.Win.Bars.Thumb = New GrapeCity.Win.Bars.Thumb()
        Dim DateHourField4 As GrapeCity.Win.Editors.Fields.DateHourField = New GrapeCity.Win.Editors.Fields.DateHourField()
        Dim DateLiteralField7 As GrapeCity.Win.Editors.Fields.DateLiteralField = New GrapeCity.Win.Editors.Fields.DateLiteralField()
        Dim DateMinuteField5 As GrapeCity.Win.Editors.Fields.DateMinuteField = New GrapeCity.Win.Editors.Fields.DateMinuteField()
        Dim DateLiteralField8 As GrapeCity.Win.Editors.Fields.DateLiteralField = New GrapeCity.Win.Editors.Fields.DateLiteralField()
        Dim DateSecondField4 As GrapeCity.Win.Editors.Fields.DateSecondField = New GrapeCity.Win.Editors.Fields.DateSecondField()
        Me.GrpBPlay = New System.Windows.Forms.GroupBox()
        Me.GcLabel2 = New GrapeCity.Win.Buttons.GcLabel()
        Me.GcLabel3 = New GrapeCity.Win.Buttons.GcLabel()
        Me.GcBtnPlay = New GrapeCity.Win.Buttons.GcButton()
        Me.GrpBSpeed = New System.Windows.Forms.GroupBox()
        Me.GcLblSpeed = New GrapeCity.Win.Buttons.GcLabel()
        Me.GcTrackBarSpeed = New GrapeCity.Win.Bars.GcTrackBar()
        Me.GcLblSpeedUnit = New GrapeCity.Win.Buttons.GcLabel()
        Me.GrpBVolume = New System.Windows.Forms.GroupBox()
        Me.GcTrackBarVolume = New GrapeCity.Win.Bars.GcTrackBar()
        Me.GcProgBarLevel = New GrapeCity.Win.Bars.GcProgressBar()
        Me.GcLblVol = New GrapeCity.Win.Buttons.GcLabel()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.GrpBFileTime = New System.Windows.Forms.GroupBox()
        Me.GcLabel7 = New GrapeCity.Win.Buttons.GcLabel()
        Me.GcLabel8 = New GrapeCity.Win.Buttons.GcLabel()
        Me.GcLabel10 = New GrapeCity.Win.Buttons.GcLabel()
        Me.GcBtnFileOpen = New GrapeCity.Win.Buttons.GcButton()
        Me.GcTxtBFileName = New GrapeCity.Win.Editors.GcTextBox(Me.components)
        Me.GcTimeTotal = New GrapeCity.Win.Editors.GcTime(Me.components)
        Me.GcLabel1 = New GrapeCity.Win.Buttons.GcLabel()
        Me.GcTimePlay = New GrapeCity.Win.Editors.GcTime(Me.components)
        Me.Grp2Counter = New System.Windows.Forms.GroupBox()
        Me.GcBtnCounterMove = New GrapeCity.Win.Buttons.GcButton()
        Me.GcLabel12 = New GrapeCity.Win.Buttons.GcLabel()
        Me.GcLabel14 = New GrapeCity.Win.Buttons.GcLabel()
        Me.GrpBTrackBar = New System.Windows.Forms.GroupBox()
        Me.GcLabel9 = New GrapeCity.Win.Buttons.GcLabel()
        Me.NumUpDown = New System.Windows.Forms.NumericUpDown()
        Me.GcLabel6 = New GrapeCity.Win.Buttons.GcLabel()
        Me.GcLabel5 = New GrapeCity.Win.Buttons.GcLabel()
        Me.GcLabel4 = New GrapeCity.Win.Buttons.GcLabel()
        Me.GcBtnRight = New GrapeCity.Win.Buttons.GcButton()
        Me.GcBtnLeft = New GrapeCity.Win.Buttons.GcButton()
        Me.GcTrackBarPlay = New GrapeCity.Win.Bars.GcTrackBar()
        Me.GcTimeTPlay = New GrapeCity.Win.Editors.GcTime(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialogPlayFile = New System.Windows.Forms.OpenFileDialog()
        Me.GrpBPlay.SuspendLayout()
        Me.GrpBSpeed.SuspendLayout()
        CType(Me.GcTrackBarSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpBVolume.SuspendLayout()
        CType(Me.GcTrackBarVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpBFileTime.SuspendLayout()
        CType(Me.GcTxtBFileName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcTimeTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcTimePlay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Grp2Counter.SuspendLayout()
        Me.GrpBTrackBar.SuspendLayout()
        CType(Me.NumUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcTrackBarPlay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcTimeTPlay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GrpBPlay
        '
        Me.GrpBPlay.Controls.Add(Me.GcLabel2)
        Me.GrpBPlay.Controls.Add(Me.GcLabel3)
        Me.GrpBPlay.Controls.Add(Me.GcBtnPlay)
        Me.GrpBPlay.Location = New System.Drawing.Point(5, 0)
        Me.GrpBPlay.Name = "GrpBPlay"
        Me.GrpBPlay.Size = New System.Drawing.Size(92, 89)
        Me.GrpBPlay.TabIndex = 1027
        Me.GrpBPlay.TabStop = False
        '
        'GcLabel2
        '
        Me.GcLabel2.AutoSize = True
        Me.GcLabel2.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcLabel2.Location = New System.Drawing.Point(4, 11)
        Me.GcLabel2.Name = "GcLabel2"
        Me.GcLabel2.Size = New System.Drawing.Size(85, 20)
        Me.GcLabel2.TabIndex = 1015
        Me.GcLabel2.Text = "再生・一時停止"
        '
        'GcLabel3
        '
        Me.GcLabel3.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcLabel3.Location = New System.Drawing.Point(28, 67)
        Me.GcLabel3.Name = "GcLabel3"
        Me.GcLabel3.Size = New System.Drawing.Size(36, 18)
        Me.GcLabel3.TabIndex = 1020
        Me.GcLabel3.Text = "(ESC)"
        '
        'GcBtnPlay
        '
        Me.GcBtnPlay.BackColor = System.Drawing.Color.MintCream
        Me.GcBtnPlay.BackgroundImage = CType(resources.GetObject("GcBtnPlay.BackgroundImage"), System.Drawing.Image)
        Me.GcBtnPlay.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.GcBtnPlay.FlatStyle = GrapeCity.Win.Common.FlatStyleEx.Flat
        Me.GcBtnPlay.Location = New System.Drawing.Point(28, 32)
        Me.GcBtnPlay.Name = "GcBtnPlay"
        Me.GcBtnPlay.Size = New System.Drawing.Size(36, 34)
        Me.GcBtnPlay.TabIndex = 1000
        Me.GcBtnPlay.TabStop = False
        Me.GcBtnPlay.UseVisualStyleBackColor = False
        '
        'GrpBSpeed
        '
        Me.GrpBSpeed.Controls.Add(Me.GcLblSpeed)
        Me.GrpBSpeed.Controls.Add(Me.GcTrackBarSpeed)
        Me.GrpBSpeed.Controls.Add(Me.GcLblSpeedUnit)
        Me.GrpBSpeed.Location = New System.Drawing.Point(416, 0)
        Me.GrpBSpeed.Name = "GrpBSpeed"
        Me.GrpBSpeed.Size = New System.Drawing.Size(148, 89)
        Me.GrpBSpeed.TabIndex = 1029
        Me.GrpBSpeed.TabStop = False
        '
        'GcLblSpeed
        '
        Me.GcLblSpeed.AutoSize = True
        Me.GcLblSpeed.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcLblSpeed.Location = New System.Drawing.Point(50, 63)
        Me.GcLblSpeed.Name = "GcLblSpeed"
        Me.GcLblSpeed.Size = New System.Drawing.Size(51, 20)
        Me.GcLblSpeed.TabIndex = 1015
        Me.GcLblSpeed.Text = "再生速度"
        '
        'GcTrackBarSpeed
        '
        Me.GcTrackBarSpeed.Location = New System.Drawing.Point(6, 32)
        Me.GcTrackBarSpeed.Maximum = 20
        Me.GcTrackBarSpeed.Name = "GcTrackBarSpeed"
        Me.GcTrackBarSpeed.ShowToolTip = False
        Me.GcTrackBarSpeed.ShowToolTipByTouch = False
        Me.GcTrackBarSpeed.Size = New System.Drawing.Size(135, 28)
        Me.GcTrackBarSpeed.TabIndex = 1013
        Me.GcTrackBarSpeed.TabStop = False
        Thumb1.CustomImage = CType(resources.GetObject("Thumb1.CustomImage"), System.Drawing.Image)
        Thumb1.Name = "thumb1"
        Thumb1.ToolTip = "0.0"
        Thumb1.Value = 5
        Me.GcTrackBarSpeed.Thumbs.AddRange(New GrapeCity.Win.Bars.Thumb() {Thumb1})
        Me.GcTrackBarSpeed.TickFrequency = 5
        Me.GcTrackBarSpeed.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        Me.GcTrackBarSpeed.TickTextStyle = System.Windows.Forms.TickStyle.None
        '
        'GcLblSpeedUnit
        '
        Me.GcLblSpeedUnit.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcLblSpeedUnit.Location = New System.Drawing.Point(8, 13)
        Me.GcLblSpeedUnit.Name = "GcLblSpeedUnit"
        Me.GcLblSpeedUnit.Size = New System.Drawing.Size(137, 18)
        Me.GcLblSpeedUnit.TabIndex = 1014
        Me.GcLblSpeedUnit.Text = "0.5  1.0  1.5  2.0  2.5"
        '
        'GrpBVolume
        '
        Me.GrpBVolume.Controls.Add(Me.GcTrackBarVolume)
        Me.GrpBVolume.Controls.Add(Me.GcProgBarLevel)
        Me.GrpBVolume.Controls.Add(Me.GcLblVol)
        Me.GrpBVolume.Location = New System.Drawing.Point(568, 0)
        Me.GrpBVolume.Name = "GrpBVolume"
        Me.GrpBVolume.Size = New System.Drawing.Size(140, 89)
        Me.GrpBVolume.TabIndex = 1030
        Me.GrpBVolume.TabStop = False
        '
        'GcTrackBarVolume
        '
        Me.GcTrackBarVolume.DecreaseButtonImage = CType(resources.GetObject("GcTrackBarVolume.DecreaseButtonImage"), System.Drawing.Image)
        Me.GcTrackBarVolume.IncreaseButtonImage = CType(resources.GetObject("GcTrackBarVolume.IncreaseButtonImage"), System.Drawing.Image)
        Me.GcTrackBarVolume.Location = New System.Drawing.Point(9, 39)
        Me.GcTrackBarVolume.Maximum = 100
        Me.GcTrackBarVolume.Name = "GcTrackBarVolume"
        Me.GcTrackBarVolume.ShowButtons = True
        Me.GcTrackBarVolume.Size = New System.Drawing.Size(117, 19)
        Me.GcTrackBarVolume.SmallChange = 5
        Me.GcTrackBarVolume.TabIndex = 1004
        Me.GcTrackBarVolume.TabStop = False
        Thumb2.CustomImage = CType(resources.GetObject("Thumb2.CustomImage"), System.Drawing.Image)
        Thumb2.Name = "thumb1"
        Thumb2.Value = 50
        Me.GcTrackBarVolume.Thumbs.AddRange(New GrapeCity.Win.Bars.Thumb() {Thumb2})
        Me.GcTrackBarVolume.TickStyle = System.Windows.Forms.TickStyle.None
        Me.GcTrackBarVolume.TickTextStyle = System.Windows.Forms.TickStyle.None
        '
        'GcProgBarLevel
        '
        Me.GcProgBarLevel.BackColor = System.Drawing.Color.LightYellow
        Me.GcProgBarLevel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GcProgBarLevel.DisabledForeColor = System.Drawing.SystemColors.Control
        Me.GcProgBarLevel.DisplayTextFormat = ""
        Me.GcProgBarLevel.FillColor = System.Drawing.Color.SlateBlue
        Me.GcProgBarLevel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.GcProgBarLevel.Location = New System.Drawing.Point(13, 16)
        Me.GcProgBarLevel.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.GcProgBarLevel.Name = "GcProgBarLevel"
        Me.GcProgBarLevel.Size = New System.Drawing.Size(113, 14)
        Me.GcProgBarLevel.Step = New Decimal(New Integer() {1, 0, 0, 0})
        Me.GcProgBarLevel.Style = GrapeCity.Win.Bars.ProgressStyle.Equalized
        Me.GcProgBarLevel.TabIndex = 906
        '
        'GcLblVol
        '
        Me.GcLblVol.AutoSize = True
        Me.GcLblVol.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcLblVol.Location = New System.Drawing.Point(53, 62)
        Me.GcLblVol.Name = "GcLblVol"
        Me.GcLblVol.Size = New System.Drawing.Size(29, 20)
        Me.GcLblVol.TabIndex = 1020
        Me.GcLblVol.Text = "音量"
        '
        'GrpBFileTime
        '
        Me.GrpBFileTime.Controls.Add(Me.GcLabel7)
        Me.GrpBFileTime.Controls.Add(Me.GcLabel8)
        Me.GrpBFileTime.Controls.Add(Me.GcLabel10)
        Me.GrpBFileTime.Controls.Add(Me.GcBtnFileOpen)
        Me.GrpBFileTime.Controls.Add(Me.GcTxtBFileName)
        Me.GrpBFileTime.Controls.Add(Me.GcTimeTotal)
        Me.GrpBFileTime.Controls.Add(Me.GcLabel1)
        Me.GrpBFileTime.Controls.Add(Me.GcTimePlay)
        Me.GrpBFileTime.Location = New System.Drawing.Point(712, 0)
        Me.GrpBFileTime.Name = "GrpBFileTime"
        Me.GrpBFileTime.Size = New System.Drawing.Size(267, 89)
        Me.GrpBFileTime.TabIndex = 1031
        Me.GrpBFileTime.TabStop = False
        '
        'GcLabel7
        '
        Me.GcLabel7.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcLabel7.Location = New System.Drawing.Point(96, 62)
        Me.GcLabel7.Name = "GcLabel7"
        Me.GcLabel7.Size = New System.Drawing.Size(61, 18)
        Me.GcLabel7.TabIndex = 1024
        Me.GcLabel7.Text = "(Ctrl+F1)"
        '
        'GcLabel8
        '
        Me.GcLabel8.Font = New System.Drawing.Font("メイリオ", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcLabel8.Location = New System.Drawing.Point(89, 46)
        Me.GcLabel8.Name = "GcLabel8"
        Me.GcLabel8.Size = New System.Drawing.Size(72, 11)
        Me.GcLabel8.TabIndex = 1023
        Me.GcLabel8.Text = "メインに貼り付け"
        '
        'GcLabel10
        '
        Me.GcLabel10.AutoSize = True
        Me.GcLabel10.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcLabel10.Location = New System.Drawing.Point(7, 19)
        Me.GcLabel10.Name = "GcLabel10"
        Me.GcLabel10.Size = New System.Drawing.Size(63, 20)
        Me.GcLabel10.TabIndex = 1020
        Me.GcLabel10.Text = "ファイル："
        '
        'GcBtnFileOpen
        '
        Me.GcBtnFileOpen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.GcBtnFileOpen.FlatStyle = GrapeCity.Win.Common.FlatStyleEx.Flat
        Me.GcBtnFileOpen.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcBtnFileOpen.Location = New System.Drawing.Point(212, 15)
        Me.GcBtnFileOpen.Name = "GcBtnFileOpen"
        Me.GcBtnFileOpen.Size = New System.Drawing.Size(46, 24)
        Me.GcBtnFileOpen.TabIndex = 1022
        Me.GcBtnFileOpen.TabStop = False
        Me.GcBtnFileOpen.Text = "参照"
        Me.GcBtnFileOpen.UseVisualStyleBackColor = True
        '
        'GcTxtBFileName
        '
        Me.GcTxtBFileName.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.GcTxtBFileName.Location = New System.Drawing.Point(72, 18)
        Me.GcTxtBFileName.Name = "GcTxtBFileName"
        Me.GcTxtBFileName.ReadOnly = True
        Me.GcTxtBFileName.Size = New System.Drawing.Size(133, 20)
        Me.GcTxtBFileName.TabIndex = 1021
        Me.GcTxtBFileName.TabStop = False
        '
        'GcTimeTotal
        '
        Me.GcTimeTotal.BackColor = System.Drawing.Color.White
        Me.GcTimeTotal.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        DateLiteralField2.Text = ":"
        DateLiteralField1.Text = ":"
        Me.GcTimeTotal.Fields.AddRange(New GrapeCity.Win.Editors.Fields.DateField() {DateHourField1, DateLiteralField2, DateMinuteField1, DateLiteralField1, DateSecondField1})
        Me.GcTimeTotal.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.GcTimeTotal.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcTimeTotal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GcTimeTotal.Location = New System.Drawing.Point(167, 56)
        Me.GcTimeTotal.Name = "GcTimeTotal"
        Me.GcTimeTotal.ReadOnly = True
        Me.GcTimeTotal.Size = New System.Drawing.Size(91, 22)
        Me.GcTimeTotal.TabIndex = 1012
        Me.GcTimeTotal.TabStop = False
        '
        'GcLabel1
        '
        Me.GcLabel1.AutoSize = True
        Me.GcLabel1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GcLabel1.Location = New System.Drawing.Point(152, 59)
        Me.GcLabel1.Name = "GcLabel1"
        Me.GcLabel1.Size = New System.Drawing.Size(16, 20)
        Me.GcLabel1.TabIndex = 1020
        Me.GcLabel1.Text = "/"
        Me.GcLabel1.TextHAlign = GrapeCity.Win.Common.TextHAlign.Far
        '
        'GcTimePlay
        '
        Me.GcTimePlay.BackColor = System.Drawing.Color.White
        Me.GcTimePlay.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        DateLiteralField4.Text = ":"
        DateLiteralField3.Text = ":"
        Me.GcTimePlay.Fields.AddRange(New GrapeCity.Win.Editors.Fields.DateField() {DateHourField2, DateLiteralField4, DateMinuteField3, DateLiteralField3, DateSecondField2})
        Me.GcTimePlay.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.GcTimePlay.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcTimePlay.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GcTimePlay.Location = New System.Drawing.Point(7, 56)
        Me.GcTimePlay.Name = "GcTimePlay"
        Me.GcTimePlay.Size = New System.Drawing.Size(83, 22)
        Me.GcTimePlay.Spin.IncrementValue = System.TimeSpan.Parse("00:00:01")
        Me.GcTimePlay.Spin.SpinMode = GrapeCity.Win.Editors.DateSpinMode.Clock
        Me.GcTimePlay.Spin.Wrap = False
        Me.GcTimePlay.TabIndex = 1011
        Me.GcTimePlay.TabStop = False
        '
        'Grp2Counter
        '
        Me.Grp2Counter.Controls.Add(Me.GcBtnCounterMove)
        Me.Grp2Counter.Controls.Add(Me.GcLabel12)
        Me.Grp2Counter.Controls.Add(Me.GcLabel14)
        Me.Grp2Counter.Location = New System.Drawing.Point(983, 0)
        Me.Grp2Counter.Name = "Grp2Counter"
        Me.Grp2Counter.Size = New System.Drawing.Size(94, 89)
        Me.Grp2Counter.TabIndex = 1032
        Me.Grp2Counter.TabStop = False
        '
        'GcBtnCounterMove
        '
        Me.GcBtnCounterMove.BackColor = System.Drawing.Color.AliceBlue
        Me.GcBtnCounterMove.BackgroundImage = CType(resources.GetObject("GcBtnCounterMove.BackgroundImage"), System.Drawing.Image)
        Me.GcBtnCounterMove.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.GcBtnCounterMove.FlatStyle = GrapeCity.Win.Common.FlatStyleEx.Flat
        Me.GcBtnCounterMove.Location = New System.Drawing.Point(29, 32)
        Me.GcBtnCounterMove.Name = "GcBtnCounterMove"
        Me.GcBtnCounterMove.Size = New System.Drawing.Size(36, 34)
        Me.GcBtnCounterMove.TabIndex = 1025
        Me.GcBtnCounterMove.UseVisualStyleBackColor = False
        '
        'GcLabel12
        '
        Me.GcLabel12.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcLabel12.Location = New System.Drawing.Point(17, 66)
        Me.GcLabel12.Name = "GcLabel12"
        Me.GcLabel12.Size = New System.Drawing.Size(61, 18)
        Me.GcLabel12.TabIndex = 1024
        Me.GcLabel12.Text = "(Ctrl+Tab)"
        '
        'GcLabel14
        '
        Me.GcLabel14.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcLabel14.Location = New System.Drawing.Point(3, 9)
        Me.GcLabel14.Name = "GcLabel14"
        Me.GcLabel14.Size = New System.Drawing.Size(87, 18)
        Me.GcLabel14.TabIndex = 1023
        Me.GcLabel14.Text = "カウンター移動"
        '
        'GrpBTrackBar
        '
        Me.GrpBTrackBar.Controls.Add(Me.GcLabel9)
        Me.GrpBTrackBar.Controls.Add(Me.NumUpDown)
        Me.GrpBTrackBar.Controls.Add(Me.GcLabel6)
        Me.GrpBTrackBar.Controls.Add(Me.GcLabel5)
        Me.GrpBTrackBar.Controls.Add(Me.GcLabel4)
        Me.GrpBTrackBar.Controls.Add(Me.GcBtnRight)
        Me.GrpBTrackBar.Controls.Add(Me.GcBtnLeft)
        Me.GrpBTrackBar.Controls.Add(Me.GcTrackBarPlay)
        Me.GrpBTrackBar.Controls.Add(Me.GcTimeTPlay)
        Me.GrpBTrackBar.Location = New System.Drawing.Point(101, 0)
        Me.GrpBTrackBar.Name = "GrpBTrackBar"
        Me.GrpBTrackBar.Size = New System.Drawing.Size(311, 89)
        Me.GrpBTrackBar.TabIndex = 1033
        Me.GrpBTrackBar.TabStop = False
        '
        'GcLabel9
        '
        Me.GcLabel9.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcLabel9.Location = New System.Drawing.Point(186, 64)
        Me.GcLabel9.Name = "GcLabel9"
        Me.GcLabel9.Size = New System.Drawing.Size(48, 18)
        Me.GcLabel9.TabIndex = 1024
        Me.GcLabel9.Text = "秒戻る"
        '
        'NumUpDown
        '
        Me.NumUpDown.Location = New System.Drawing.Point(140, 64)
        Me.NumUpDown.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.NumUpDown.Name = "NumUpDown"
        Me.NumUpDown.Size = New System.Drawing.Size(40, 19)
        Me.NumUpDown.TabIndex = 1023
        Me.NumUpDown.TabStop = False
        Me.NumUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumUpDown.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'GcLabel6
        '
        Me.GcLabel6.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcLabel6.Location = New System.Drawing.Point(71, 64)
        Me.GcLabel6.Name = "GcLabel6"
        Me.GcLabel6.Size = New System.Drawing.Size(72, 18)
        Me.GcLabel6.TabIndex = 1022
        Me.GcLabel6.Text = "一時停止時："
        '
        'GcLabel5
        '
        Me.GcLabel5.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcLabel5.Location = New System.Drawing.Point(273, 62)
        Me.GcLabel5.Name = "GcLabel5"
        Me.GcLabel5.Size = New System.Drawing.Size(31, 18)
        Me.GcLabel5.TabIndex = 1021
        Me.GcLabel5.Text = "(F6)"
        '
        'GcLabel4
        '
        Me.GcLabel4.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcLabel4.Location = New System.Drawing.Point(7, 62)
        Me.GcLabel4.Name = "GcLabel4"
        Me.GcLabel4.Size = New System.Drawing.Size(31, 18)
        Me.GcLabel4.TabIndex = 1020
        Me.GcLabel4.Text = "(F5)"
        '
        'GcBtnRight
        '
        Me.GcBtnRight.BackColor = System.Drawing.Color.AliceBlue
        Me.GcBtnRight.BackgroundImage = CType(resources.GetObject("GcBtnRight.BackgroundImage"), System.Drawing.Image)
        Me.GcBtnRight.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.GcBtnRight.FlatStyle = GrapeCity.Win.Common.FlatStyleEx.Flat
        Me.GcBtnRight.Location = New System.Drawing.Point(276, 37)
        Me.GcBtnRight.Name = "GcBtnRight"
        Me.GcBtnRight.Size = New System.Drawing.Size(24, 21)
        Me.GcBtnRight.TabIndex = 903
        Me.GcBtnRight.TabStop = False
        Me.GcBtnRight.UseVisualStyleBackColor = False
        '
        'GcBtnLeft
        '
        Me.GcBtnLeft.BackColor = System.Drawing.Color.AliceBlue
        Me.GcBtnLeft.BackgroundImage = CType(resources.GetObject("GcBtnLeft.BackgroundImage"), System.Drawing.Image)
        Me.GcBtnLeft.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.GcBtnLeft.FlatStyle = GrapeCity.Win.Common.FlatStyleEx.Flat
        Me.GcBtnLeft.Location = New System.Drawing.Point(11, 38)
        Me.GcBtnLeft.Name = "GcBtnLeft"
        Me.GcBtnLeft.Size = New System.Drawing.Size(24, 21)
        Me.GcBtnLeft.TabIndex = 904
        Me.GcBtnLeft.TabStop = False
        Me.GcBtnLeft.UseVisualStyleBackColor = False
        '
        'GcTrackBarPlay
        '
        Me.GcTrackBarPlay.FlatStyle = GrapeCity.Win.Common.FlatStyleEx.Popup
        Me.GcTrackBarPlay.LargeChange = 10000
        Me.GcTrackBarPlay.Location = New System.Drawing.Point(41, 32)
        Me.GcTrackBarPlay.Maximum = 100000
        Me.GcTrackBarPlay.Name = "GcTrackBarPlay"
        Me.GcTrackBarPlay.ShowToolTip = False
        Me.GcTrackBarPlay.Size = New System.Drawing.Size(229, 28)
        Me.GcTrackBarPlay.SmallChange = 2000
        Me.GcTrackBarPlay.TabIndex = 61
        Me.GcTrackBarPlay.TabStop = False
        Thumb3.CustomImage = CType(resources.GetObject("Thumb3.CustomImage"), System.Drawing.Image)
        Thumb3.Name = "thumb3"
        Me.GcTrackBarPlay.Thumbs.AddRange(New GrapeCity.Win.Bars.Thumb() {Thumb3})
        Me.GcTrackBarPlay.TickFrequency = 10000
        Me.GcTrackBarPlay.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        Me.GcTrackBarPlay.TickTextStyle = System.Windows.Forms.TickStyle.None
        '
        'GcTimeTPlay
        '
        Me.GcTimeTPlay.BackColor = System.Drawing.Color.White
        Me.GcTimeTPlay.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        DateLiteralField7.Text = ":"
        DateLiteralField8.Text = ":"
        Me.GcTimeTPlay.Fields.AddRange(New GrapeCity.Win.Editors.Fields.DateField() {DateHourField4, DateLiteralField7, DateMinuteField5, DateLiteralField8, DateSecondField4})
        Me.GcTimeTPlay.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.GcTimeTPlay.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GcTimeTPlay.Location = New System.Drawing.Point(30, 13)
        Me.GcTimeTPlay.Margin = New System.Windows.Forms.Padding(2)
        Me.GcTimeTPlay.Name = "GcTimeTPlay"
        Me.GcTimeTPlay.Size = New System.Drawing.Size(58, 20)
        Me.GcTimeTPlay.Spin.IncrementValue = System.TimeSpan.Parse("00:00:01")
        Me.GcTimeTPlay.Spin.SpinMode = GrapeCity.Win.Editors.DateSpinMode.Clock
        Me.GcTimeTPlay.TabIndex = 1010
        Me.GcTimeTPlay.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'OpenFileDialogPlayFile
        '
        Me.OpenFileDialogPlayFile.Filter = "オーディオファイル(*.wav;*.mp3;*.wma)|*.wav;*.mp3;*.wma"
        Me.OpenFileDialogPlayFile.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
        Me.OpenFileDialogPlayFile.Title = "オーディオファイルを開く"
        '
        'UserControlPlayer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GrpBTrackBar)
        Me.Controls.Add(Me.Grp2Counter)
        Me.Controls.Add(Me.GrpBFileTime)
        Me.Controls.Add(Me.GrpBVolume)
        Me.Controls.Add(Me.GrpBSpeed)
        Me.Controls.Add(Me.GrpBPlay)
        Me.Name = "UserControlPlayer"
        Me.Size = New System.Drawing.Size(1082, 96)
        Me.GrpBPlay.ResumeLayout(False)
        Me.GrpBPlay.PerformLayout()
        Me.GrpBSpeed.ResumeLayout(False)
        Me.GrpBSpeed.PerformLayout()
        CType(Me.GcTrackBarSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpBVolume.ResumeLayout(False)
        Me.GrpBVolume.PerformLayout()
        CType(Me.GcTrackBarVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpBFileTime.ResumeLayout(False)
        Me.GrpBFileTime.PerformLayout()
        CType(Me.GcTxtBFileName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcTimeTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcTimePlay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Grp2Counter.ResumeLayout(False)
        Me.GrpBTrackBar.ResumeLayout(False)
        Me.GrpBTrackBar.PerformLayout()
        CType(Me.NumUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcTrackBarPlay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcTimeTPlay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpBPlay As System.Windows.Forms.GroupBox
    Friend WithEvents GcLabel2 As GrapeCity.Win.Buttons.GcLabel
    Friend WithEvents GcLabel3 As GrapeCity.Win.Buttons.GcLabel
    Friend WithEvents GcBtnPlay As GrapeCity.Win.Buttons.GcButton
    Friend WithEvents GrpBSpeed As System.Windows.Forms.GroupBox
    Friend WithEvents GcLblSpeed As GrapeCity.Win.Buttons.GcLabel
    Friend WithEvents GcTrackBarSpeed As GrapeCity.Win.Bars.GcTrackBar
    Friend WithEvents GcLblSpeedUnit As GrapeCity.Win.Buttons.GcLabel
    Friend WithEvents GrpBVolume As System.Windows.Forms.GroupBox
    Friend WithEvents GcTrackBarVolume As GrapeCity.Win.Bars.GcTrackBar
    Friend WithEvents GcProgBarLevel As GrapeCity.Win.Bars.GcProgressBar
    Friend WithEvents GcLblVol As GrapeCity.Win.Buttons.GcLabel
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents GrpBFileTime As System.Windows.Forms.GroupBox
    Friend WithEvents GcLabel7 As GrapeCity.Win.Buttons.GcLabel
    Friend WithEvents GcLabel8 As GrapeCity.Win.Buttons.GcLabel
    Friend WithEvents GcLabel10 As GrapeCity.Win.Buttons.GcLabel
    Friend WithEvents GcBtnFileOpen As GrapeCity.Win.Buttons.GcButton
    Friend WithEvents GcTimeTotal As GrapeCity.Win.Editors.GcTime
    Friend WithEvents GcLabel1 As GrapeCity.Win.Buttons.GcLabel
    Friend WithEvents GcTimePlay As GrapeCity.Win.Editors.GcTime
    Friend WithEvents Grp2Counter As System.Windows.Forms.GroupBox
    Friend WithEvents GcLabel12 As GrapeCity.Win.Buttons.GcLabel
    Friend WithEvents GcLabel14 As GrapeCity.Win.Buttons.GcLabel
    Friend WithEvents GrpBTrackBar As System.Windows.Forms.GroupBox
    Friend WithEvents GcLabel9 As GrapeCity.Win.Buttons.GcLabel
    Friend WithEvents NumUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents GcLabel6 As GrapeCity.Win.Buttons.GcLabel
    Friend WithEvents GcLabel5 As GrapeCity.Win.Buttons.GcLabel
    Friend WithEvents GcLabel4 As GrapeCity.Win.Buttons.GcLabel
    Friend WithEvents GcBtnRight As GrapeCity.Win.Buttons.GcButton
    Friend WithEvents GcBtnLeft As GrapeCity.Win.Buttons.GcButton
    Friend WithEvents GcTrackBarPlay As GrapeCity.Win.Bars.GcTrackBar
    Friend WithEvents GcTimeTPlay As GrapeCity.Win.Editors.GcTime
    Friend WithEvents GcBtnCounterMove As GrapeCity.Win.Buttons.GcButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents OpenFileDialogPlayFile As System.Windows.Forms.OpenFileDialog
    Public WithEvents GcTxtBFileName As GrapeCity.Win.Editors.GcTextBox
End Class
