Imports System.Text.RegularExpressions

''' <summary>A recognition session behind its licence checks, with the service stand-in.</summary>
Public Class RecognitionTests
    ''' <summary>
    ''' Writes the lines the recognition service will return and points the microphone at mic. It
    ''' then starts a session through srstartmain and returns the texts of any message boxes shown
    ''' during start-up. It first waits for Chrome from an earlier test to exit, so process checks
    ''' made later belong to this session.
    ''' </summary>
    Private Shared Function Start(mic As String, ParamArray utterances As String()) As List(Of String)
        File.WriteAllLines(Harness.Utterances, utterances)
        Environment.SetEnvironmentVariable("WREPPRO_MIC", mic)
        Harness.Check(Harness.WaitUntil(Function() Process.GetProcessesByName("chrome").Length = 0), "no browser left running")
        Harness.Type("")
        ' srstart returns once the session is set up instead of pumping messages until it ends.
        Harness.Ribbon.timeflg = True
        Return Harness.Boxes(Sub() Harness.Ribbon.srstartmain(0))
    End Function

    Private Shared Function Paragraphs() As String()
        ' The trailing carriage returns are trimmed before splitting so no empty last element
        ' appears. For example, "こんにちは" followed by two CRs gives one paragraph.
        Return Harness.DocumentText.TrimEnd(ControlChars.Cr).Split(ControlChars.Cr)
    End Function

    Private Shared Sub StartWith(button As String)
        ' Decides what happens when FormSRStart appears: the named button, searched for through
        ' nested controls, is clicked. This lets a test choose Start or Back before any session
        ' begins.
        Harness.OnDialog = Sub(f) CType(CType(f, FormSRStart).Controls.Find(button, True)(0), Button).PerformClick()
    End Sub

    Public Shared Sub SessionWritesStampedParagraphsAndAltJStopsIt()
        StartWith("BtnStart")
        ' The preview is sampled on every poll because interim text keeps being replaced. Only the
        ' collected snapshots can show that a stamped partial text appeared.
        Dim previews As New HashSet(Of String)
        Start("", "今日は晴れです", "明日は雨です", "以上です")
        Harness.Check(Harness.Ribbon.BtnSRStop.Enabled, "running buttons")
        Harness.Check(Harness.WaitUntil(Function()
                                            previews.Add(Harness.Ribbon.usercontrolpretextbp.PreTextB.Text)
                                            Return Paragraphs().Length = 3
                                        End Function, 60), "three paragraphs, got " & Harness.DocumentText)
        ' A stamp is hh:mm:ss followed by two spaces. Stripping the stamps must leave the
        ' utterances in order, and every paragraph must carry one.
        Dim stamp As New Regex("^\d\d:\d\d:\d\d  ")
        Harness.Check(Paragraphs().Select(Function(p) stamp.Replace(p, "")).SequenceEqual({"今日は晴れです", "明日は雨です", "以上です"}) AndAlso
                      Paragraphs().All(Function(p) stamp.IsMatch(p)), "stamped utterances, got " & Harness.DocumentText)
        Harness.Check(previews.Any(Function(p) p Like "##:##:##  今日は晴"), "the stamped interim text in the preview")
        ' Text still in the preview when Alt+J stops the session is written as a final paragraph
        ' rather than dropped.
        Harness.Ribbon.usercontrolpretextbp.PreTextB.Text = "途中"
        Harness.Press(Keys.Alt Or Keys.J)
        Harness.Check(Harness.DocumentText.EndsWith("以上です" & vbCr & "途中" & vbCr), "preview text kept, got " & Harness.DocumentText)
        ' Stopping also has to end chromedriver and Chrome, so both process counts must reach
        ' zero.
        Harness.Check(Harness.WaitUntil(Function() Process.GetProcessesByName("chromedriver").Length = 0 AndAlso
                                            Process.GetProcessesByName("chrome").Length = 0), "browser and driver ended")
        Harness.Check(Harness.Ribbon.BtnSRStart.Enabled AndAlso Not Harness.Ribbon.BtnSRStop.Enabled, "idle buttons")
    End Sub

    Public Shared Sub WithoutTimelineAndClosingTheBrowserEndsTheSession()
        StartWith("BtnStart")
        ' With the timeline off, paragraphs get no stamp. It is switched back on in Finally
        ' because the other tests expect stamps.
        Harness.Ribbon.CheckBTimeLine.Checked = False
        Try
            Start("", "こんにちは")
            Harness.Check(Harness.WaitUntil(Function() Harness.DocumentText = "こんにちは" & vbCr & vbCr, 60), "no stamp, got " & Harness.DocumentText)
            ' Reset clears the preview and reloads the page. The same utterance list is then
            ' recognised again, which adds a second paragraph.
            Harness.Ribbon.BtnReset.PerformClick()
            Harness.Check(Harness.Ribbon.usercontrolpretextbp.PreTextB.Text = "", "reset clears the preview")
            Harness.Check(Harness.WaitUntil(Function() Paragraphs().Length = 2, 60), "the reloaded page recognises again, got " & Harness.DocumentText)
            ' Killing Chrome from outside must also end the session, shown by Start becoming
            ' enabled again.
            For Each p In Process.GetProcessesByName("chrome")
                p.Kill()
            Next
            Harness.Check(Harness.WaitUntil(Function() Harness.Ribbon.BtnSRStart.Enabled), "session ended")
        Finally
            Harness.Ribbon.CheckBTimeLine.Checked = True
        End Try
    End Sub

    Public Shared Sub FileModeWithPlayerSyncPlaysAndStampsFromThePlayer()
        ' Picks RBtnRec in the start dialog. With filename set to a 20-second WAV, the player is
        ' expected to be playing once the session starts.
        Harness.OnDialog = Sub(f)
                               Dim start = CType(f, FormSRStart)
                               start.RBtnRec.Checked = True
                               start.BtnStart.PerformClick()
                           End Sub
        Harness.Ribbon.filename = PlayerTests.Wav("twenty.wav", 20)
        Try
            Start("", "一つ目", "二つ目")
            Harness.Check(Harness.Ribbon.usercontrolplayerp.bPlay, "the player plays")
            Harness.Check(Harness.WaitUntil(Function() Paragraphs().Length = 2, 60), "two paragraphs, got " & Harness.DocumentText)
            ' Stamps come from the player position, so the pattern allows 00:00:00 through
            ' 00:00:19.
            Harness.Check(Paragraphs().All(Function(p) p Like "00:00:[01]#  *"), "stamped from the player, got " & Harness.DocumentText)
            ' The session is stopped before Finally closes the player.
            Harness.Ribbon.BtnSRStop_Click(Nothing, Nothing)
        Finally
            PlayerTests.Close()
        End Try
    End Sub

    Public Shared Sub BackOrNoMicrophoneStartsNothing()
        StartWith("BtnBack")
        ' Back cancels the dialog: no message is shown, the buttons stay idle, and no driver is
        ' started.
        Harness.Check(Start("").Count = 0 AndAlso Harness.Ribbon.BtnSRStart.Enabled, "back leaves the buttons idle")
        Harness.Check(Process.GetProcessesByName("chromedriver").Length = 0, "no browser started")
        ' With "none", start-up is refused with a single no-device message and no session starts.
        Harness.Check(Start("none").SequenceEqual({"録音デバイスがすべて無効になっています。"}), "the no-device message")
        Environment.SetEnvironmentVariable("WREPPRO_MIC", Nothing)
    End Sub
End Class
