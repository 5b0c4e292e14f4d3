Imports System.ComponentModel

''' <summary>The player pane, with the VWSound and InputMan stand-ins.</summary>
Public Class PlayerTests
    ''' <summary>
    ''' CreateDirectory also succeeds when the folder already exists, so every run shares it, and
    ''' files written with the same name replace the old ones.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "wreppro-player")).FullName

    ''' <summary>Writes a mono 8 kHz PCM WAV of a tone.</summary>
    Friend Shared Function Wav(name As String, seconds As Integer, Optional bits As Integer = 16, Optional amplitude As Double = 0.5) As String
        Dim file = Path.Combine(Folder, name)
        Dim rate = 8000, size = bits \ 8
        Using w As New BinaryWriter(IO.File.Create(file))
            ' The RIFF size is 36 plus the data bytes. For 20 s at 16 bits the data is 8000 × 20 ×
            ' 2 = 320000 bytes, so the RIFF size is 320036.
            w.Write("RIFF".ToCharArray()) : w.Write(36 + rate * seconds * size) : w.Write("WAVEfmt ".ToCharArray())
            ' The fmt chunk is 16 bytes: format 1 (PCM), 1 channel, the rate, bytes per second
            ' (rate × size), block align (size) and bits per sample.
            w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(rate) : w.Write(rate * size) : w.Write(CShort(size)) : w.Write(CShort(bits))
            w.Write("data".ToCharArray()) : w.Write(rate * seconds * size)
            For i = 0 To rate * seconds - 1
                ' The sample is a sine stepping 0.3 rad per sample, scaled from full scale
                ' 2^(bits-1). For 16 bits at amplitude 0.5 the peak is 16384.
                Dim v = CInt(Math.Sin(i * 0.3) * amplitude * (1 << (bits - 1)))
                ' Only the first size bytes of the Int32 are written. On a little-endian machine
                ' these are the low bytes, so a 24-bit file gets three bytes per sample.
                w.Write(BitConverter.GetBytes(v), 0, size)
            Next
        End Using
        Return file
    End Function

    Friend Shared Function Open(file As String) As UserControlPlayer
        Harness.Ribbon.filename = file
        Harness.Ribbon.PlayerPlanes(True)
        ' The wait lasts at most 5 s, and its result is not checked.
        Harness.WaitUntil(Function() Harness.Ribbon.usercontrolplayerp.Created, 5)
        Return Harness.Ribbon.usercontrolplayerp
    End Function

    Friend Shared Sub Close()
        Harness.Ribbon.PlayerPlanes(False)
    End Sub

    Public Shared Sub WavPlaysPausesSeeksAndRunsAtItsSpeed()
        Dim player = Open(Wav("twenty.wav", 20))
        Try
            Harness.Check(player.GcTxtBFileName.Text = "twenty.wav" AndAlso player.GcTimeTotal.Text = "00:00:20", "name and total")
            player.playb()
            ' The pause at 00:00:04 in the next step must rewind 2 s to 00:00:02. From there +5 s
            ' gives 00:00:07.
            Harness.Check(Harness.WaitUntil(Function() player.GcTimePlay.Text = "00:00:04", 6), "time advances")
            Harness.Check(player.GcTrackBarPlay.Thumbs(0).Value > 0, "the bar advances")
            player.playb()
            Harness.Check(player.GcTimePlay.Text = "00:00:02", "pause rewinds 2 s, got " & player.GcTimePlay.Text)
            player.fast()
            Harness.Check(player.GcTimePlay.Text = "00:00:07", "+5 s")
            player.rev()
            ' The first -5 s step goes from 00:00:07 to 00:00:02. The second step is clamped at
            ' 00:00:00.
            player.rev()
            Harness.Check(player.GcTimePlay.Text = "00:00:00", "-5 s stops at the start")
            ' These checks expect 50000 to map to 00:00:10 on this 20 s file.
            player.GcTrackBarPlay.Thumbs(0).Value = 50000
            Harness.Check(player.GcTimePlay.Text = "00:00:10", "the bar moves the time")
            player.GcTrackBarSpeed.Thumbs(0).Value = 15
            player.playb()
            Dim started = DateTime.Now
            Harness.WaitUntil(Function() player.GcTimePlay.Text = "00:00:16", 10)
            ' At double speed, the 6 s of audio from 00:00:10 to 00:00:16 should take about 3 s,
            ' against 6 s at normal speed. The 4.5 s limit allows for slack.
            Harness.Check((DateTime.Now - started).TotalSeconds < 4.5, "twice as fast")
            ' Play runs on to the end of the file. There bPlay must become False and the time must
            ' go back to 00:00:00.
            Harness.Check(Harness.WaitUntil(Function() Not player.bPlay AndAlso player.GcTimePlay.Text = "00:00:00", 5), "the end resets to the start")
            Harness.Check(Harness.Ribbon.BtnSRStart.Enabled, "idle ribbon at the end")
        Finally
            Close()
        End Try
    End Sub

    Public Shared Sub Mp3OpensAndPlays()
        Dim mp3 = Path.Combine(Folder, "twenty.mp3")
        ' WaitForExit makes sure the mp3 is fully written before the player opens it.
        Process.Start("lame", "--quiet " & Wav("twenty.wav", 20) & " " & mp3).WaitForExit()
        Dim player = Open(mp3)
        Try
            Harness.Check(player.GcTimeTotal.Text = "00:00:20", "mp3 total, got " & player.GcTimeTotal.Text)
            player.playb()
            Harness.Check(Harness.WaitUntil(Function() player.GcTimePlay.Text = "00:00:02", 5), "mp3 plays")
            ' A tone at half of full scale should move the level meter above zero.
            Harness.Check(player.GcProgBarLevel.Value > 0, "the level meter moves")
        Finally
            Close()
        End Try
    End Sub

    ''' <summary>
    ''' This declares the same native library the player uses, so a test can read the counter of the
    ''' player's sound handle. The checks read 0 as a closed sound.
    ''' </summary>
    <Runtime.InteropServices.DllImport("VWSound.dll")>
    Private Shared Function VWSoundGetTimeCounter(handle As IntPtr) As Long
    End Function

    ''' <summary>Picks file in the player's open dialog; returns the message boxes shown.</summary>
    Private Shared Function Pick(player As UserControlPlayer, file As String) As List(Of String)
        player.OpenFileDialogPlayFile.FileName = file
        ' OnFileOk raises the dialog's FileOk event as if the user confirmed the file, without
        ' showing the dialog.
        Return Harness.Boxes(Sub() GetType(FileDialog).GetMethod("OnFileOk", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                   Invoke(player.OpenFileDialogPlayFile, New Object() {New CancelEventArgs}))
    End Function

    ''' <summary>Plays from 00:00:10 and pauses, leaving the sound open away from its start.</summary>
    Private Shared Function PlayedSound(player As UserControlPlayer) As IntPtr
        player.GcTrackBarPlay.Thumbs(0).Value = 50000
        player.playb()
        ' Play and an immediate pause rewind 2 s from 00:00:10, which leaves the sound open at
        ' 00:00:08.
        player.playb()
        Harness.Check(VWSoundGetTimeCounter(player.hwndrec) > 0, "the sound open at 00:00:08")
        Return player.hwndrec
    End Function

    Public Shared Sub UnplayableFilesAndNoFileAreRefused()
        Dim texts = Harness.Boxes(Sub() Open(Wav("deep.wav", 2, 24)))
        ' The pane is closed before the check, so a failed check does not leave it open.
        Close()
        Harness.Check(texts.SequenceEqual({"24bitファイルは再生できません。16bitに変換してください。"}), "24-bit refused, got " & String.Join("|", texts))
        Dim player = Open(Wav("twenty.wav", 20))
        Try
            Dim sound = PlayedSound(player)
            Harness.Check(Pick(player, Wav("deep.wav", 2, 24)).SequenceEqual({"24bitファイルは再生できません。16bitに変換してください。"}), "24-bit refused in the dialog")
            ' Refusing the new file must also close the sound that was open before.
            Harness.Check(VWSoundGetTimeCounter(sound) = 0, "the previous sound closed")
            Harness.Check(Harness.Ribbon.filename = "" AndAlso Harness.Boxes(Sub() player.playb()).SequenceEqual({"ファイルが選択されていません"}), "the refused file is not kept")
            Dim txt = Path.Combine(Folder, "note.txt")
            IO.File.WriteAllText(txt, "x")
            texts = Pick(player, txt)
            ' Only the start of the message is fixed, because the text after it may vary.
            Harness.Check(texts.Single().StartsWith("サポートしていないコーデックです。"), "txt refused")
        Finally
            Close()
        End Try
    End Sub

    <Runtime.InteropServices.DllImport("user32")>
    Private Shared Function HotKeyFind(mods As Integer, vk As Integer, ByRef hwnd As Integer, ByRef id As Integer) As Integer
    End Function

    Public Shared Sub ClosingReleasesTheKeysAndTheSound()
        Dim sound = PlayedSound(Open(Wav("twenty.wav", 20)))
        Close()
        ' For Escape with no modifiers, a result of 0 is read as no hotkey still registered for
        ' it.
        Harness.Check(HotKeyFind(0, Keys.Escape, 0, 0) = 0, "Esc released")
        Harness.Check(VWSoundGetTimeCounter(sound) = 0, "the sound closed")
    End Sub

    Public Shared Sub CounterPastesAndMovesThroughTheDocument()
        Dim player = Open(Wav("twenty.wav", 20))
        Try
            player.GcTrackBarPlay.Thumbs(0).Value = 50000
            ' This replaces the whole document. "メモ " is three characters, so Range(3,3) puts the
            ' caret before the final paragraph mark.
            Harness.Type("メモ ")
            Harness.Host.Application.ActiveDocument.Range(3, 3).Select()
            Harness.Press(Keys.Control Or Keys.F1)
            ' Ctrl+F1 pastes the player's time, 00:00:10 from the bar set above, at the caret.
            Harness.Check(Harness.DocumentText = "メモ 00:00:10" & vbCr, "the time pasted, got " & Harness.DocumentText)
            Harness.Type("前 ００：００：１２ 後")
            ' "前 " is two characters, so the span from 2 to 10 covers exactly the eight full-width
            ' characters of the time. The player must read them as 00:00:12.
            Harness.Host.Application.ActiveDocument.Range(2, 10).Select()
            player.GcBtnCounterMove.PerformClick()
            Harness.Check(player.GcTimePlay.Text = "00:00:12", "moved to the selected time, got " & player.GcTimePlay.Text)
        Finally
            Close()
        End Try
    End Sub
End Class
