''' <summary>The microphone check pane, with the winmm microphone stand-in and VWSound.</summary>
Public Class RecCheckTests
    ''' <summary>
    ''' Path of the recording the pane writes; the first test checks that the file is gone once the
    ''' pane is closed.
    ''' </summary>
    Private Shared ReadOnly Recording As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SolreZo\W-RepPro\recvoice.wav"

    ''' <summary>
    ''' Records one take and returns the pane so callers can read its rating. The WAV path goes into
    ''' WREPPRO_MIC before Rec is clicked, and the microphone input is read from that file. The
    ''' amplitude argument sets how loud the take is rated. The wait uses a condition that is never
    ''' true, so it just lets the given seconds pass before Stop ends the take.
    ''' </summary>
    Private Shared Function Record(amplitude As Double, seconds As Integer) As UserControlRecCheck
        Environment.SetEnvironmentVariable("WREPPRO_MIC", PlayerTests.Wav("mic.wav", 3, 16, amplitude))
        Dim pane = Harness.Ribbon.usercontrolreccheckp
        pane.TSBtnSoundRec.PerformClick()
        Harness.WaitUntil(Function() False, seconds)
        pane.TSBtnSoundRecStop.PerformClick()
        Return pane
    End Function

    Public Shared Sub RecordingIsRatedAndPlayedBack()
        Harness.Ribbon.RecCheckPlanes(True)
        Try
            Dim pane = Record(0.25, 2)
            Harness.Check(pane.TSTBPreLebelWord.Text = "適した音量" AndAlso pane.TSTBPreLebelColor.BackColor = Color.Green, "loud rated, got " & pane.TSTBPreLebelWord.Text)
            pane.TSBtnSoundPlay.PerformClick()
            Harness.Check(Not pane.TSBtnSoundPlay.Enabled, "playing")
            ' Play keeps its button disabled until playback finishes. Re-enabling within five
            ' seconds, with no Stop click, shows that playback ended on its own.
            Harness.Check(Harness.WaitUntil(Function() pane.TSBtnSoundPlay.Enabled, 5), "play ends by itself")
            ' A second take at 0.001 amplitude replaces the first. The same fields must then show
            ' the quiet rating in blue instead of the green loud rating.
            Record(0.001, 2)
            Harness.Check(pane.TSTBPreLebelWord.Text = "小さ過ぎます" AndAlso pane.TSTBPreLebelColor.BackColor = Color.Blue, "quiet rated, got " & pane.TSTBPreLebelWord.Text)
        Finally
            ' The pane is closed before the file check after the Try block, because the recording
            ' is expected to be deleted along with the pane.
            Harness.Ribbon.RecCheckPlanes(False)
            ' Clearing the variable keeps the test WAV from feeding later recordings.
            Environment.SetEnvironmentVariable("WREPPRO_MIC", Nothing)
        End Try
        Harness.Check(Not File.Exists(Recording), "recording deleted with the pane")
    End Sub

    Public Shared Sub RecordingStopsByItselfAndPlayWantsARecording()
        Harness.Ribbon.RecCheckPlanes(True)
        Try
            Dim pane = Harness.Ribbon.usercontrolreccheckp
            ' With no take yet, Play shows exactly one message box instead of playing.
            Harness.Check(Harness.Boxes(Sub() pane.TSBtnSoundPlay.PerformClick()).SequenceEqual({"直前に録音されたファイルはありません。"}), "no recording")
            Dim texts = Harness.Boxes(Sub()
                                          pane.TSBtnSoundRec.PerformClick()
                                          ' There is no Stop click here. Rec re-enables only after
                                          ' the pane stops by itself, and the 15-second limit
                                          ' leaves room past the ten seconds the message reports.
                                          Harness.WaitUntil(Function() pane.TSBtnSoundRec.Enabled, 15)
                                      End Sub)
            Harness.Check(texts.SequenceEqual({"10秒間の入力音声を録音しました。"}), "stopped after 10 s")
            ' WREPPRO_MIC is unset at this point, so either of the two silence ratings is
            ' accepted.
            Harness.Check(pane.TSTBPreLebelWord.Text = "ﾃﾞﾊﾞｲｽ反応なし" OrElse pane.TSTBPreLebelWord.Text = "状態の目安", "silence rated")
            ' With "none" the take fails, but the failure is reported only when Stop is clicked.
            ' Afterwards Rec is enabled again and Play stays disabled.
            Environment.SetEnvironmentVariable("WREPPRO_MIC", "none")
            pane.TSBtnSoundRec.PerformClick()
            Harness.Check(Harness.Boxes(Sub() pane.TSBtnSoundRecStop.PerformClick()).SequenceEqual({"録音できませんでした。"}) AndAlso
                          pane.TSBtnSoundRec.Enabled AndAlso Not pane.TSBtnSoundPlay.Enabled, "no device: the failed recording reported")
        Finally
            Environment.SetEnvironmentVariable("WREPPRO_MIC", Nothing)
            Harness.Ribbon.RecCheckPlanes(False)
        End Try
    End Sub
End Class
