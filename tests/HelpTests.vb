''' <summary>
''' The help links. Mono 6.8 cannot hand a URL to the desktop's opener (Process.Start(url)
''' throws "Cannot find the specified file"), so each button shows its failure message here.
''' </summary>
Public Class HelpTests
    Public Shared Sub EachHelpButtonShowsItsFailureMessage()
        Const Video As String = "録音デバイスのマイク設定動画ページが表示できませんでした。"
        Harness.Check(Harness.Boxes(Sub() Harness.Ribbon.BtnHowto.PerformClick()).SequenceEqual({"ネットが接続されていません"}), "使い方")
        Using start As New FormSRStart
            start.Show()
            Harness.Check(Harness.Boxes(Sub() start.BtnMicDediceSetting.PerformClick()).SequenceEqual({Video}), "microphone setting")
            Harness.Check(Harness.Boxes(Sub() start.BtnRecDediceSetting.PerformClick()).SequenceEqual({Video}), "recording setting")
        End Using
        Harness.Ribbon.RecCheckPlanes(True)
        Try
            Harness.Check(Harness.Boxes(Sub() Harness.Ribbon.usercontrolreccheckp.ToolStripBtnSetting.PerformClick()).SequenceEqual({Video}), "check pane setting")
        Finally
            Harness.Ribbon.RecCheckPlanes(False)
        End Try
    End Sub
End Class
