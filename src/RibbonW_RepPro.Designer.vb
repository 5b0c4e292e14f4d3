Partial Class RibbonW_RepPro
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Windows フォーム デザイナー サポートに必要です。
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'この呼び出しは、コンポーネント デザイナーで必要です。
        InitializeComponent()

    End Sub

    'コンポーネントのクリーンアップに使用されているリソースを解放します。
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
    '変更するには、Windows フォーム デザイナーを使用してください。
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RibbonW_RepPro))
        Dim RibbonDropDownItemImpl1 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl2 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl3 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl4 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl5 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl6 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl7 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl8 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl9 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl10 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl11 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl12 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl13 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl14 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl15 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl16 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl17 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl18 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Me.TabSR = Me.Factory.CreateRibbonTab()
        Me.GrpSR = Me.Factory.CreateRibbonGroup()
        Me.ComBLang = Me.Factory.CreateRibbonComboBox()
        Me.BtnSRStart = Me.Factory.CreateRibbonButton()
        Me.BtnSRStop = Me.Factory.CreateRibbonButton()
        Me.CheckBKey = Me.Factory.CreateRibbonCheckBox()
        Me.Separator1 = Me.Factory.CreateRibbonSeparator()
        Me.CheckBPlayerSync = Me.Factory.CreateRibbonCheckBox()
        Me.ComBRefresh = Me.Factory.CreateRibbonComboBox()
        Me.CheckBTimeLine = Me.Factory.CreateRibbonCheckBox()
        Me.Separator2 = Me.Factory.CreateRibbonSeparator()
        Me.BtnReset = Me.Factory.CreateRibbonButton()
        Me.Separator5 = Me.Factory.CreateRibbonSeparator()
        Me.ToggleBtnPlayer = Me.Factory.CreateRibbonToggleButton()
        Me.CheckBPlayKey = Me.Factory.CreateRibbonCheckBox()
        Me.GrpSetting = Me.Factory.CreateRibbonGroup()
        Me.BtnRecDevice = Me.Factory.CreateRibbonButton()
        Me.Separator3 = Me.Factory.CreateRibbonSeparator()
        Me.ToggleBtnInitSet = Me.Factory.CreateRibbonToggleButton()
        Me.GrpEdit = Me.Factory.CreateRibbonGroup()
        Me.ToggleBtnTTS = Me.Factory.CreateRibbonToggleButton()
        Me.BtnKutoTen = Me.Factory.CreateRibbonButton()
        Me.BtnRemoveCR = Me.Factory.CreateRibbonButton()
        Me.BtnRemoveSpace = Me.Factory.CreateRibbonButton()
        Me.BtnRemoveNum = Me.Factory.CreateRibbonButton()
        Me.GrpHelp = Me.Factory.CreateRibbonGroup()
        Me.BtnHowto = Me.Factory.CreateRibbonButton()
        Me.BtnVersion = Me.Factory.CreateRibbonButton()
        Me.GrpLicense = Me.Factory.CreateRibbonGroup()
        Me.LblLicence1 = Me.Factory.CreateRibbonLabel()
        Me.LblLicence2 = Me.Factory.CreateRibbonLabel()
        Me.LblLicence3 = Me.Factory.CreateRibbonLabel()
        Me.Separator4 = Me.Factory.CreateRibbonSeparator()
        Me.BtnOK = Me.Factory.CreateRibbonButton()
        Me.TabSR.SuspendLayout()
        Me.GrpSR.SuspendLayout()
        Me.GrpSetting.SuspendLayout()
        Me.GrpEdit.SuspendLayout()
        Me.GrpHelp.SuspendLayout()
        Me.GrpLicense.SuspendLayout()
        '
        'TabSR
        '
        Me.TabSR.Groups.Add(Me.GrpSR)
        Me.TabSR.Groups.Add(Me.GrpSetting)
        Me.TabSR.Groups.Add(Me.GrpEdit)
        Me.TabSR.Groups.Add(Me.GrpHelp)
        Me.TabSR.Groups.Add(Me.GrpLicense)
        Me.TabSR.Label = "W-RepPro"
        Me.TabSR.Name = "TabSR"
        '
        'GrpSR
        '
        Me.GrpSR.Items.Add(Me.ComBLang)
        Me.GrpSR.Items.Add(Me.BtnSRStart)
        Me.GrpSR.Items.Add(Me.BtnSRStop)
        Me.GrpSR.Items.Add(Me.CheckBKey)
        Me.GrpSR.Items.Add(Me.Separator1)
        Me.GrpSR.Items.Add(Me.CheckBPlayerSync)
        Me.GrpSR.Items.Add(Me.ComBRefresh)
        Me.GrpSR.Items.Add(Me.CheckBTimeLine)
        Me.GrpSR.Items.Add(Me.Separator2)
        Me.GrpSR.Items.Add(Me.BtnReset)
        Me.GrpSR.Items.Add(Me.Separator5)
        Me.GrpSR.Items.Add(Me.ToggleBtnPlayer)
        Me.GrpSR.Items.Add(Me.CheckBPlayKey)
        Me.GrpSR.Label = "音声認識"
        Me.GrpSR.Name = "GrpSR"
        '
        'ComBLang
        '
        RibbonDropDownItemImpl1.Label = "日本語"
        RibbonDropDownItemImpl2.Label = "英語"
        Me.ComBLang.Items.Add(RibbonDropDownItemImpl1)
        Me.ComBLang.Items.Add(RibbonDropDownItemImpl2)
        Me.ComBLang.Label = "言語"
        Me.ComBLang.Name = "ComBLang"
        Me.ComBLang.ShowLabel = False
        Me.ComBLang.SizeString = "AAAAAA"
        Me.ComBLang.Text = "日本語"
        '
        'BtnSRStart
        '
        Me.BtnSRStart.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.BtnSRStart.Image = CType(resources.GetObject("BtnSRStart.Image"), System.Drawing.Image)
        Me.BtnSRStart.Label = "開始(Alt+K)"
        Me.BtnSRStart.Name = "BtnSRStart"
        Me.BtnSRStart.ShowImage = True
        '
        'BtnSRStop
        '
        Me.BtnSRStop.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.BtnSRStop.Image = CType(resources.GetObject("BtnSRStop.Image"), System.Drawing.Image)
        Me.BtnSRStop.Label = "停止(Alt+J)"
        Me.BtnSRStop.Name = "BtnSRStop"
        Me.BtnSRStop.ShowImage = True
        '
        'CheckBKey
        '
        Me.CheckBKey.Checked = True
        Me.CheckBKey.Label = "HotKey"
        Me.CheckBKey.Name = "CheckBKey"
        '
        'Separator1
        '
        Me.Separator1.Name = "Separator1"
        '
        'CheckBPlayerSync
        '
        Me.CheckBPlayerSync.Checked = True
        Me.CheckBPlayerSync.Label = "プレーヤー同期"
        Me.CheckBPlayerSync.Name = "CheckBPlayerSync"
        '
        'ComBRefresh
        '
        RibbonDropDownItemImpl3.Label = "5"
        RibbonDropDownItemImpl4.Label = "6"
        RibbonDropDownItemImpl5.Label = "7"
        RibbonDropDownItemImpl6.Label = "8"
        RibbonDropDownItemImpl7.Label = "9"
        RibbonDropDownItemImpl8.Label = "10"
        RibbonDropDownItemImpl9.Label = "11"
        RibbonDropDownItemImpl10.Label = "12"
        RibbonDropDownItemImpl11.Label = "13"
        RibbonDropDownItemImpl12.Label = "14"
        RibbonDropDownItemImpl13.Label = "15"
        RibbonDropDownItemImpl14.Label = "16"
        RibbonDropDownItemImpl15.Label = "17"
        RibbonDropDownItemImpl16.Label = "18"
        RibbonDropDownItemImpl17.Label = "19"
        RibbonDropDownItemImpl18.Label = "20"
        Me.ComBRefresh.Items.Add(RibbonDropDownItemImpl3)
        Me.ComBRefresh.Items.Add(RibbonDropDownItemImpl4)
        Me.ComBRefresh.Items.Add(RibbonDropDownItemImpl5)
        Me.ComBRefresh.Items.Add(RibbonDropDownItemImpl6)
        Me.ComBRefresh.Items.Add(RibbonDropDownItemImpl7)
        Me.ComBRefresh.Items.Add(RibbonDropDownItemImpl8)
        Me.ComBRefresh.Items.Add(RibbonDropDownItemImpl9)
        Me.ComBRefresh.Items.Add(RibbonDropDownItemImpl10)
        Me.ComBRefresh.Items.Add(RibbonDropDownItemImpl11)
        Me.ComBRefresh.Items.Add(RibbonDropDownItemImpl12)
        Me.ComBRefresh.Items.Add(RibbonDropDownItemImpl13)
        Me.ComBRefresh.Items.Add(RibbonDropDownItemImpl14)
        Me.ComBRefresh.Items.Add(RibbonDropDownItemImpl15)
        Me.ComBRefresh.Items.Add(RibbonDropDownItemImpl16)
        Me.ComBRefresh.Items.Add(RibbonDropDownItemImpl17)
        Me.ComBRefresh.Items.Add(RibbonDropDownItemImpl18)
        Me.ComBRefresh.Label = "リフレッシュ間隔（秒）"
        Me.ComBRefresh.Name = "ComBRefresh"
        Me.ComBRefresh.SizeString = "AAA"
        Me.ComBRefresh.Text = Nothing
        '
        'CheckBTimeLine
        '
        Me.CheckBTimeLine.Checked = True
        Me.CheckBTimeLine.Label = "タイムライン付与"
        Me.CheckBTimeLine.Name = "CheckBTimeLine"
        '
        'Separator2
        '
        Me.Separator2.Name = "Separator2"
        '
        'BtnReset
        '
        Me.BtnReset.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.BtnReset.Image = CType(resources.GetObject("BtnReset.Image"), System.Drawing.Image)
        Me.BtnReset.Label = "リセット"
        Me.BtnReset.Name = "BtnReset"
        Me.BtnReset.ShowImage = True
        '
        'Separator5
        '
        Me.Separator5.Name = "Separator5"
        '
        'ToggleBtnPlayer
        '
        Me.ToggleBtnPlayer.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ToggleBtnPlayer.Image = CType(resources.GetObject("ToggleBtnPlayer.Image"), System.Drawing.Image)
        Me.ToggleBtnPlayer.Label = "プレーヤー"
        Me.ToggleBtnPlayer.Name = "ToggleBtnPlayer"
        Me.ToggleBtnPlayer.ShowImage = True
        '
        'CheckBPlayKey
        '
        Me.CheckBPlayKey.Checked = True
        Me.CheckBPlayKey.Label = "HotKey"
        Me.CheckBPlayKey.Name = "CheckBPlayKey"
        '
        'GrpSetting
        '
        Me.GrpSetting.Items.Add(Me.BtnRecDevice)
        Me.GrpSetting.Items.Add(Me.Separator3)
        Me.GrpSetting.Items.Add(Me.ToggleBtnInitSet)
        Me.GrpSetting.Label = "設定"
        Me.GrpSetting.Name = "GrpSetting"
        '
        'BtnRecDevice
        '
        Me.BtnRecDevice.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.BtnRecDevice.Image = CType(resources.GetObject("BtnRecDevice.Image"), System.Drawing.Image)
        Me.BtnRecDevice.Label = "録音デバイス"
        Me.BtnRecDevice.Name = "BtnRecDevice"
        Me.BtnRecDevice.ShowImage = True
        '
        'Separator3
        '
        Me.Separator3.Name = "Separator3"
        '
        'ToggleBtnInitSet
        '
        Me.ToggleBtnInitSet.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ToggleBtnInitSet.Image = CType(resources.GetObject("ToggleBtnInitSet.Image"), System.Drawing.Image)
        Me.ToggleBtnInitSet.Label = "初期設定"
        Me.ToggleBtnInitSet.Name = "ToggleBtnInitSet"
        Me.ToggleBtnInitSet.ShowImage = True
        '
        'GrpEdit
        '
        Me.GrpEdit.Items.Add(Me.ToggleBtnTTS)
        Me.GrpEdit.Items.Add(Me.BtnKutoTen)
        Me.GrpEdit.Items.Add(Me.BtnRemoveCR)
        Me.GrpEdit.Items.Add(Me.BtnRemoveSpace)
        Me.GrpEdit.Items.Add(Me.BtnRemoveNum)
        Me.GrpEdit.Label = "編集"
        Me.GrpEdit.Name = "GrpEdit"
        '
        'ToggleBtnTTS
        '
        Me.ToggleBtnTTS.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ToggleBtnTTS.Image = CType(resources.GetObject("ToggleBtnTTS.Image"), System.Drawing.Image)
        Me.ToggleBtnTTS.Label = "読み上げ"
        Me.ToggleBtnTTS.Name = "ToggleBtnTTS"
        Me.ToggleBtnTTS.ShowImage = True
        '
        'BtnKutoTen
        '
        Me.BtnKutoTen.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.BtnKutoTen.Image = CType(resources.GetObject("BtnKutoTen.Image"), System.Drawing.Image)
        Me.BtnKutoTen.Label = "句読点付与"
        Me.BtnKutoTen.Name = "BtnKutoTen"
        Me.BtnKutoTen.ShowImage = True
        '
        'BtnRemoveCR
        '
        Me.BtnRemoveCR.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.BtnRemoveCR.Image = CType(resources.GetObject("BtnRemoveCR.Image"), System.Drawing.Image)
        Me.BtnRemoveCR.Label = "改行を除去"
        Me.BtnRemoveCR.Name = "BtnRemoveCR"
        Me.BtnRemoveCR.ShowImage = True
        '
        'BtnRemoveSpace
        '
        Me.BtnRemoveSpace.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.BtnRemoveSpace.Image = CType(resources.GetObject("BtnRemoveSpace.Image"), System.Drawing.Image)
        Me.BtnRemoveSpace.Label = "スペースを除去"
        Me.BtnRemoveSpace.Name = "BtnRemoveSpace"
        Me.BtnRemoveSpace.ShowImage = True
        '
        'BtnRemoveNum
        '
        Me.BtnRemoveNum.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.BtnRemoveNum.Image = CType(resources.GetObject("BtnRemoveNum.Image"), System.Drawing.Image)
        Me.BtnRemoveNum.Label = "タイムライン除去"
        Me.BtnRemoveNum.Name = "BtnRemoveNum"
        Me.BtnRemoveNum.ShowImage = True
        '
        'GrpHelp
        '
        Me.GrpHelp.Items.Add(Me.BtnHowto)
        Me.GrpHelp.Items.Add(Me.BtnVersion)
        Me.GrpHelp.Label = "ヘルプ"
        Me.GrpHelp.Name = "GrpHelp"
        '
        'BtnHowto
        '
        Me.BtnHowto.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.BtnHowto.Image = CType(resources.GetObject("BtnHowto.Image"), System.Drawing.Image)
        Me.BtnHowto.Label = "使い方"
        Me.BtnHowto.Name = "BtnHowto"
        Me.BtnHowto.ShowImage = True
        '
        'BtnVersion
        '
        Me.BtnVersion.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.BtnVersion.Image = CType(resources.GetObject("BtnVersion.Image"), System.Drawing.Image)
        Me.BtnVersion.Label = "バージョン情報"
        Me.BtnVersion.Name = "BtnVersion"
        Me.BtnVersion.ShowImage = True
        '
        'GrpLicense
        '
        Me.GrpLicense.Items.Add(Me.LblLicence1)
        Me.GrpLicense.Items.Add(Me.LblLicence2)
        Me.GrpLicense.Items.Add(Me.LblLicence3)
        Me.GrpLicense.Items.Add(Me.Separator4)
        Me.GrpLicense.Items.Add(Me.BtnOK)
        Me.GrpLicense.Label = "ライセンス"
        Me.GrpLicense.Name = "GrpLicense"
        '
        'LblLicence1
        '
        Me.LblLicence1.Label = "ライセンスされていません"
        Me.LblLicence1.Name = "LblLicence1"
        '
        'LblLicence2
        '
        Me.LblLicence2.Label = "ライセンスが他のパソコンに移動している可能性があります"
        Me.LblLicence2.Name = "LblLicence2"
        '
        'LblLicence3
        '
        Me.LblLicence3.Label = "同じパソコンでもユーザー名や部品が変わると異なるパソコン扱いになります。"
        Me.LblLicence3.Name = "LblLicence3"
        '
        'Separator4
        '
        Me.Separator4.Name = "Separator4"
        '
        'BtnOK
        '
        Me.BtnOK.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.BtnOK.Image = CType(resources.GetObject("BtnOK.Image"), System.Drawing.Image)
        Me.BtnOK.Label = "OK"
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.ShowImage = True
        '
        'RibbonW_RepPro
        '
        Me.Name = "RibbonW_RepPro"
        Me.RibbonType = "Microsoft.Word.Document"
        Me.Tabs.Add(Me.TabSR)
        Me.TabSR.ResumeLayout(False)
        Me.TabSR.PerformLayout()
        Me.GrpSR.ResumeLayout(False)
        Me.GrpSR.PerformLayout()
        Me.GrpSetting.ResumeLayout(False)
        Me.GrpSetting.PerformLayout()
        Me.GrpEdit.ResumeLayout(False)
        Me.GrpEdit.PerformLayout()
        Me.GrpHelp.ResumeLayout(False)
        Me.GrpHelp.PerformLayout()
        Me.GrpLicense.ResumeLayout(False)
        Me.GrpLicense.PerformLayout()

    End Sub

    Friend WithEvents TabSR As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents GrpSR As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents BtnSRStart As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents BtnSRStop As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents GrpSetting As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents BtnRecDevice As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ComBRefresh As Microsoft.Office.Tools.Ribbon.RibbonComboBox
    Friend WithEvents BtnReset As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents GrpEdit As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents BtnKutoTen As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents BtnRemoveCR As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents BtnRemoveSpace As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator2 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents GrpHelp As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents BtnHowto As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents BtnVersion As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator3 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents GrpLicense As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents LblLicence1 As Microsoft.Office.Tools.Ribbon.RibbonLabel
    Friend WithEvents LblLicence2 As Microsoft.Office.Tools.Ribbon.RibbonLabel
    Friend WithEvents LblLicence3 As Microsoft.Office.Tools.Ribbon.RibbonLabel
    Friend WithEvents Separator4 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents BtnOK As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents CheckBKey As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents ComBLang As Microsoft.Office.Tools.Ribbon.RibbonComboBox
    Friend WithEvents Separator5 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents ToggleBtnPlayer As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents ToggleBtnInitSet As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents ToggleBtnTTS As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents BtnRemoveNum As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents CheckBTimeLine As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents CheckBPlayerSync As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Private WithEvents CheckBPlayKey As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
End Class

Partial Class ThisRibbonCollection

    <System.Diagnostics.DebuggerNonUserCode()> _
    Friend ReadOnly Property RibbonW_RepPro() As RibbonW_RepPro
        Get
            Return Me.GetRibbon(Of RibbonW_RepPro)()
        End Get
    End Property
End Class
