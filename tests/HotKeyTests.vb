Imports Microsoft.Office.Tools.Ribbon

''' <summary>The session keys and the player's keys: hotkeys delivered by the host as WM_HOTKEY.</summary>
Public Class HotKeyTests
    Public Shared Sub AltKStartsOnlyWithTheHotKeyBox()
        ' Alt+K runs the start command here. Its checks stop it with this one box, and that box
        ' shows the hotkey reached the command.
        Harness.Check(Harness.Boxes(Sub() Harness.Press(Keys.Alt Or Keys.K)).SequenceEqual({"起動できませんでした。コード:13"}), "Alt+K reaches 開始 and its checks")
        ' The box is unchecked for the second press and checked again in Finally, so later tests
        ' find it as it was.
        Harness.Ribbon.CheckBKey.PerformClick()
        Try
            Harness.Check(Harness.Boxes(Sub() Harness.Press(Keys.Alt Or Keys.K)).Count = 0, "nothing with the box unchecked")
        Finally
            Harness.Ribbon.CheckBKey.PerformClick()
        End Try
    End Sub

    Public Shared Sub PlayerKeysPlayMoveAndFollowTheirBox()
        Dim playKey = Harness.Ribbon.GrpSR.Items.OfType(Of RibbonCheckBox)().First(Function(c) c.Name = "CheckBPlayKey")
        Dim player = PlayerTests.Open(PlayerTests.Wav("twenty.wav", 20))
        Try
            ' Playback starts at 00:00:00, so F6 moves to 00:00:05 and F5 moves back to 00:00:00.
            Harness.Press(Keys.F6)
            Harness.Check(player.GcTimePlay.Text = "00:00:05", "F6 forward 5 s")
            Harness.Press(Keys.F5)
            Harness.Check(player.GcTimePlay.Text = "00:00:00", "F5 back 5 s")
            Harness.Press(Keys.Escape)
            Harness.Check(player.bPlay, "Esc plays")
            Harness.Press(Keys.Escape)
            Harness.Check(Not player.bPlay, "Esc pauses")
            ' With CheckBPlayKey unchecked, Esc must leave playback paused. The box is checked
            ' again before the no-file case.
            playKey.PerformClick()
            Harness.Press(Keys.Escape)
            Harness.Check(Not player.bPlay, "nothing with the box unchecked")
            playKey.PerformClick()
            ' With recfilename empty, Esc shows the no-file box instead of playing.
            player.recfilename = ""
            Harness.Check(Harness.Boxes(Sub() Harness.Press(Keys.Escape)).SequenceEqual({"ファイルが選択されていません"}), "Esc with no file")
        Finally
            PlayerTests.Close()
        End Try
    End Sub
End Class
