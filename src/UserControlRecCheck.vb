' Runs a microphone check: a record button starts a recorder and a timer, and recording ends
' either when the stop button is pressed or on the timer's eleventh tick. Both paths then call
' wave_read, which parses the saved WAV header, computes the RMS level of its 16-bit samples on a
' logarithmic scale and colours two toolbar labels by band. Playback opens the same file through
' the native sound library, keeps the handle in hwnwav and the format in waveinfo, and a second
' timer stops and closes it near the end. The recfile path is set on Load, so recording and
' playback rely on Load having run first.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text


Public Class UserControlRecCheck

    ''' <summary>
    ''' Single recording path shared by record, level check and playback; each new recording deletes
    ''' any existing file first, so only the latest take is kept.
    ''' </summary>
    Public recfile As String

    ''' <summary>
    ''' Handle returned by the native open call; TimerPlay and the stop button stop and close it,
    ''' but it is not reset afterwards.
    ''' </summary>
    Public hwnwav As IntPtr
    Dim myrec As MciRecorder
    ''' <summary>
    ''' Counts TimerRec ticks since the current recording started.
    ''' </summary>
    Dim reccnt As Integer

    ''' <summary>
    ''' Win32 top-most message box flag, OR'ed into the MsgBox style so the notices appear above
    ''' other windows.
    ''' </summary>
    Const MB_TOPMOST = &H40000

    ''' <summary>
    ''' Passed ByRef to the native file-info call, so field order and types must stay in this
    ''' layout.
    ''' </summary>
    Public Structure VWFILEINFO
        Dim TotalTime As Long     ' ファイル全体の時間(サンプリング数)
        Dim BitsPerSec As Integer  ' ビット/秒(参考値)
        Dim SamplesPerSec As Integer  ' サンプリング数
        Dim BitsPerSample As Integer  ' 1サンプリングあたりのビット数
        Dim Channels As Integer     ' チャネル数
        Dim FormatTag As Integer    ' フォーマットタグ
        Dim bVBR As Integer         ' VBRの場合はTRUE, CBR,PCMの場合はFALSEが返る
    End Structure

    ''' <summary>
    ''' Filled when playback starts; TimerPlay divides by its SamplesPerSec and TotalTime to find
    ''' the end.
    ''' </summary>
    Private waveinfo As VWFILEINFO

    ''' <summary>
    ''' Unicode marshalling is declared here because these entry points take file name strings.
    ''' </summary>
    <DllImport("VWSound.dll", EntryPoint:="VWSoundOpen", CharSet:=CharSet.Unicode)>
    Private Shared Function VWSoundOpen(ByVal filename As String, ByVal nstart As Long, ByVal nend As Long, ByVal hwnd As IntPtr) As IntPtr
    End Function

    <DllImport("VWSound.dll", EntryPoint:="VWSoundLoad", CharSet:=CharSet.Unicode)>
    Private Shared Function VWSoundLoad(ByVal filename As String, ByVal starttime As Long, ByVal endtime As Long) As IntPtr
    End Function

    <DllImport("VWSound.dll", EntryPoint:="VWSoundClipFile", CharSet:=CharSet.Unicode)>
    Private Shared Function VWSoundClipFile(ByVal handle As IntPtr, ByVal starttime As Long, ByVal endtime As Long, ByVal filename As String) As IntPtr
    End Function

    <DllImport("VWSound.dll", EntryPoint:="VWSoundSaveFile", CharSet:=CharSet.Unicode)>
    Private Shared Function VWSoundSaveFile(ByVal handle As IntPtr, ByVal filename As String) As IntPtr
    End Function

    Private Declare Function VWSoundPlay Lib "VWSound.dll" (ByVal handle As IntPtr) As Integer
    Private Declare Function VWSoundStop Lib "VWSound.dll" (ByVal handle As IntPtr) As Integer
    Private Declare Function VWSoundPause Lib "VWSound.dll" (ByVal handle As IntPtr) As Integer
    Private Declare Function VWSoundSeek Lib "VWSound.dll" (ByVal handle As IntPtr, ByVal time As Long) As Integer
    Public Declare Function VWSoundClose Lib "VWSound.dll" (ByVal handle As IntPtr) As Integer
    Private Declare Function VWSoundGetTimeCounter Lib "VWSound.dll" (ByVal handle As IntPtr) As Long
    Private Declare Function VWSoundGetLevel Lib "VWSound.dll" (ByVal handle As IntPtr) As Integer
    Private Declare Function VWSoundSetVolume Lib "VWSound.dll" (ByVal volume As Integer) As Long
    Private Declare Function VWSoundGetVolume Lib "VWSound.dll" () As Integer
    Private Declare Function VWSoundSetSpeed Lib "VWSound.dll" (ByVal handle As IntPtr, ByVal speed As Double, ByVal bpitch As Boolean) As Integer
    Private Declare Function VWSoundClip Lib "VWSound.dll" (ByVal handle As IntPtr, ByVal starttime As Long, ByVal endtime As Long) As Integer
    Private Declare Function VWSoundCut Lib "VWSound.dll" (ByVal handle As IntPtr, ByVal starttime As Long, ByVal endtime As Long) As Integer
    Private Declare Function VWSoundCopy Lib "VWSound.dll" (ByVal handle As IntPtr, ByVal starttime As Long, ByVal endtime As Long) As Integer
    Private Declare Function VWSoundOpenMemory Lib "VWSound.dll" (ByVal handle As IntPtr, ByVal starttime As Long, ByVal endtime As Long, ByVal hwnd As IntPtr) As Integer
    Private Declare Function VWSoundGetFileInfo Lib "VWSound.dll" (ByVal handle As IntPtr, ByRef fileinfo As VWFILEINFO) As Integer
    Private Declare Function VWSoundPaste Lib "VWSound.dll" (ByVal handle As IntPtr, ByVal starttime As Long) As Integer

    Private Sub UserControlRecCheck_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        recfile = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\SolreZo\W-RepPro\recvoice.wav"
        ' The level labels stay hidden until the first recording begins.
        TSTBPreLebelColor.Visible = False
        TSTBPreLebelWord.Visible = False

    End Sub

    Private Sub TSBtnSoundRec_Click(sender As Object, e As EventArgs) Handles TSBtnSoundRec.Click

        On Error GoTo L0

        If File.Exists(recfile) Then
            On Error Resume Next
            File.Delete(recfile)
        End If

        TSTBPreLebelColor.Visible = True
        TSTBPreLebelWord.Visible = True


        ' A new recorder replaces any earlier one held in myrec.
        myrec = New MciRecorder

        myrec.Start()
        ' Resetting the counter makes the tick limit count from this start, not from a previous
        ' take.
        reccnt = 0
        TimerRec.Start()

        ' Play stays disabled until wave_read has run on the new file.
        TSBtnSoundRec.Enabled = False
        TSBtnSoundRecStop.Enabled = True
        TSBtnSoundPlay.Enabled = False

        ' Labels return to the neutral default until wave_read sets a level band.
        Me.TSTBPreLebelColor.BackColor = Color.White

        Me.TSTBPreLebelWord.ForeColor = Color.Black
        Me.TSTBPreLebelWord.Text = "状態の目安"

        Exit Sub

L0:
    End Sub

    Private Sub TimerRec_Tick(sender As Object, e As EventArgs) Handles TimerRec.Tick
        On Error GoTo L0

        reccnt = reccnt + 1

        ' reccnt reaches 11 on the eleventh tick, so the limit is passed after more than ten
        ' ticks; the message speaks of ten seconds.
        If reccnt > 10 Then
            ' The recorder is stopped before wave_read opens the file for the level check.
            myrec.Stop()
            wave_read(recfile)
            reccnt = 0
            MsgBox("10秒間の入力音声を録音しました。", MsgBoxStyle.MsgBoxSetForeground Or MB_TOPMOST, "W-RepPro")
            TSBtnSoundRec.Enabled = True
            TSBtnSoundRecStop.Enabled = False
            TSBtnSoundPlay.Enabled = True
            TimerRec.Stop()
        End If

        Exit Sub

L0:
        ' The recorder raises when the recording was not saved.
        TimerRec.Stop()
        TSBtnSoundRec.Enabled = True
        TSBtnSoundRecStop.Enabled = False
        MsgBox("録音できませんでした。", MsgBoxStyle.MsgBoxSetForeground Or MB_TOPMOST, "W-RepPro")
    End Sub

    ''' <summary>
    ''' Polls the playback position and ends playback about 0.1 s before the file's end.
    ''' </summary>
    Private Sub TimerPlay_Tick(sender As Object, e As EventArgs) Handles TimerPlay.Tick

        Dim playtime As Double

        On Error GoTo L0

        playtime = VWSoundGetTimeCounter(hwnwav)
        ' Both sides are converted to seconds; at 44100 samples per second and 441000 total
        ' samples (10 s), playback stops once the counter reaches 436590 (9.9 s).
        If playtime / waveinfo.SamplesPerSec >= waveinfo.TotalTime / waveinfo.SamplesPerSec - 0.1 Then
            VWSoundStop(hwnwav)
            TimerPlay.Stop()

            TSBtnSoundPlay.Enabled = True
            TSBtnSoundStop.Enabled = False
            VWSoundClose(hwnwav)
        End If

        Exit Sub
L0:
        TSBtnSoundPlay.Enabled = True
        TSBtnSoundStop.Enabled = False
    End Sub

    ''' <summary>
    ''' Reads the header fields strictly in file order, then sums squared samples to set the level
    ''' labels.
    ''' </summary>
    Public Sub wave_read(filename As String)
        On Error GoTo L0

        ' An upper bound of 3 gives four bytes and 1 gives two, matching each header field's
        ' width.
        Dim riffsize(3), fmtsize(3), samplefreq(3), avgbyte(3) As Byte
        Dim chsize1(1), format1(1) As Byte
        Dim fmtdate(3), wavedate(3) As Byte
        Dim filesize As Integer
        Dim factbloksize(3) As Byte
        Dim wavedata() As Double
        Dim i As Integer
        Dim blockdate(3) As Byte
        Dim datasize As Integer
        Dim db As Double
        Dim samplecnt As Integer
        Dim filecnt As Integer
        Dim k As Integer
        Dim sampledata() As Byte
        Dim sum, wpower, wlevel As Double
        Dim riffdate(3), daytadate(3) As Byte
        Dim chsize2(1), format2(1) As Byte
        Dim bytedate(1) As Byte

        ' Every Read advances the stream position, so the Read calls must follow the WAV layout
        ' exactly; i stays 0 and is only the offset into each small buffer.
        Dim fss As New FileStream(filename, FileMode.Open, FileAccess.Read)

        filesize = fss.Length
        Dim filedate(filesize - 1) As Byte

        filecnt = filesize
        i = 0
        datasize = 0
        samplecnt = fss.Read(riffdate, i, 4)
        samplecnt = fss.Read(riffsize, i, 4)
        samplecnt = fss.Read(wavedate, i, 4)
        samplecnt = fss.Read(fmtdate, i, 4)
        samplecnt = fss.Read(fmtsize, i, 4)
        samplecnt = fss.Read(chsize1, i, 2)
        samplecnt = fss.Read(format1, i, 2)
        samplecnt = fss.Read(samplefreq, i, 4)
        samplecnt = fss.Read(avgbyte, i, 4)

        samplecnt = fss.Read(chsize2, i, 2)
        samplecnt = fss.Read(format2, i, 2)
        ' A fmt chunk of size 18 carries two extra bytes after the 16 standard ones; skipping them
        ' puts the next read on the following chunk id.
        If BitConverter.ToInt32(fmtsize, 0) = 18 Then
            fss.Read(bytedate, i, 2)
        End If

        ' Reads the next chunk id and its size; BitConverter takes the size as little-endian on
        ' the usual platforms.
        samplecnt = fss.Read(daytadate, i, 4)
        samplecnt = fss.Read(blockdate, i, 4)
        datasize = BitConverter.ToInt32(blockdate, 0)

        ' The four id bytes are decoded with code page 932 (Shift-JIS); for a fact chunk, its
        ' 4-byte body is skipped and the following chunk's id and size replace datasize.
        If Encoding.GetEncoding(932).GetString(daytadate) = "fact" Then
            samplecnt = fss.Read(factbloksize, i, 4)
            samplecnt = fss.Read(daytadate, i, 4)
            samplecnt = fss.Read(blockdate, i, 4)
            datasize = BitConverter.ToInt32(blockdate, 0)
        End If

        ' Converts the byte count to 16-bit sample count, e.g. 441000 bytes gives 220500 samples.
        datasize = datasize / 2

        ReDim wavedata(datasize)
        Dim sampledata2(datasize) As Double
        ReDim sampledata(1)
        sum = 0

        ' Each pass reads two bytes as one signed 16-bit sample and adds its square; samples of
        ' all channels are treated alike.
        For k = 0 To datasize - 1

            samplecnt = fss.Read(sampledata, i, 2)
            wavedata(k) = BitConverter.ToInt16(sampledata, 0)
            sum = sum + (wavedata(k) * wavedata(k))
            sampledata2(k) = 0.0

        Next

        ' RMS, then log10 scaled so an RMS of 5000 maps to 100: RMS 500 gives about 2.699 / 3.699
        ' * 100 ≈ 73 (green band), RMS 100 ≈ 54 (teal), RMS 10 ≈ 27 (blue).
        wpower = Math.Sqrt(sum / datasize)
        db = Math.Log10(wpower)
        wlevel = db / Math.Log10(5000) * 100

        ' Silence gives log10(0) = negative infinity and an empty data chunk gives 0/0 = NaN;
        ' neither passes any band test, so both fall to the neutral default.
        If wlevel < 20 And wlevel > 0 Then
            Me.TSTBPreLebelColor.BackColor = Color.Magenta
            Me.TSTBPreLebelWord.ForeColor = Color.Magenta
            Me.TSTBPreLebelWord.Text = "ﾃﾞﾊﾞｲｽ反応なし"

        ElseIf wlevel < 50 And wlevel >= 20 Then
            Me.TSTBPreLebelColor.BackColor = Color.Blue
            Me.TSTBPreLebelWord.ForeColor = Color.Blue
            Me.TSTBPreLebelWord.Text = "小さ過ぎます"

        ElseIf wlevel < 70 And wlevel >= 50 Then
            Me.TSTBPreLebelColor.BackColor = Color.Teal
            Me.TSTBPreLebelWord.ForeColor = Color.Teal
            Me.TSTBPreLebelWord.Text = "やや小さい"

        ElseIf wlevel < 110 And wlevel >= 70 Then
            Me.TSTBPreLebelColor.BackColor = Color.Green
            Me.TSTBPreLebelWord.ForeColor = Color.Green
            Me.TSTBPreLebelWord.Text = "適した音量"

        ElseIf wlevel < 130 And wlevel >= 110 Then
            Me.TSTBPreLebelColor.BackColor = Color.Orange
            Me.TSTBPreLebelWord.ForeColor = Color.Orange
            Me.TSTBPreLebelWord.Text = "やや大きい"

        ElseIf wlevel > 130 Then
            Me.TSTBPreLebelColor.BackColor = Color.Red
            Me.TSTBPreLebelWord.ForeColor = Color.Red
            Me.TSTBPreLebelWord.Text = "大き過ぎます"

        Else
            Me.TSTBPreLebelColor.BackColor = Color.White
            Me.TSTBPreLebelWord.ForeColor = Color.Black
            Me.TSTBPreLebelWord.Text = "状態の目安"

        End If

        fss.Close()
        Exit Sub
' The stream is also closed on error when it was opened, so the file is not held open against the
' next recording's delete.
L0:
        If fss IsNot Nothing Then
            fss.Close()
        End If
    End Sub

    Private Sub TSBtnSoundRecStop_Click(sender As Object, e As EventArgs) Handles TSBtnSoundRecStop.Click


        On Error GoTo L0

        ' The timer is stopped first so its tick cannot also stop the recorder and read the file.
        TimerRec.Stop()
        myrec.Stop()

        wave_read(recfile)
        TSBtnSoundRec.Enabled = True
        TSBtnSoundRecStop.Enabled = False
        TSBtnSoundPlay.Enabled = True

        Exit Sub
L0:
        ' The recorder raises when the recording was not saved.
        TSBtnSoundRec.Enabled = True
        TSBtnSoundRecStop.Enabled = False
        MsgBox("録音できませんでした。", MsgBoxStyle.MsgBoxSetForeground Or MB_TOPMOST, "W-RepPro")
    End Sub

    ''' <summary>
    ''' Opens the recorded file natively, plays it and starts TimerPlay to detect its end.
    ''' </summary>
    Private Sub TSBtnSoundPlay_Click(sender As Object, e As EventArgs) Handles TSBtnSoundPlay.Click

        On Error GoTo L0

        Dim ret As Integer


        If File.Exists(recfile) Then
            ' The control's window handle is passed to the native open call.
            hwnwav = VWSoundOpen(recfile, 0, 0, Handle)
            ' waveinfo must be filled here, because TimerPlay's end check uses it.
            ret = VWSoundGetFileInfo(hwnwav, waveinfo)     ' 波形情報の取得
            VWSoundGetFileInfo(hwnwav, waveinfo)     ' 波形情報の取得

            ' A zero handle means the open failed; the buttons are left unchanged.
            If (hwnwav <> IntPtr.Zero) Then
                VWSoundPlay(hwnwav)
                TimerPlay.Start()
            Else
                Exit Sub
            End If
        Else

            MsgBox("直前に録音されたファイルはありません。", MsgBoxStyle.MsgBoxSetForeground Or MB_TOPMOST, "W-RepPro")
            Exit Sub

        End If

        ' Play is disabled and stop enabled only once playback has started.
        Me.TSBtnSoundPlay.Enabled = False
        Me.TSBtnSoundStop.Enabled = True

        Exit Sub
L0:
        TSBtnSoundPlay.Enabled = True
        TSBtnSoundStop.Enabled = False
    End Sub

    ''' <summary>
    ''' Stops playback, stops the poll timer so its tick no longer uses this handle, then closes the
    ''' handle.
    ''' </summary>
    Private Sub TSBtnSoundStop_Click(sender As Object, e As EventArgs) Handles TSBtnSoundStop.Click
        On Error GoTo L0
        VWSoundStop(hwnwav)
        TimerPlay.Stop()

        TSBtnSoundPlay.Enabled = True
        TSBtnSoundStop.Enabled = False
        VWSoundClose(hwnwav)
        Exit Sub
L0:
        TSBtnSoundPlay.Enabled = True
        TSBtnSoundStop.Enabled = False

    End Sub

    ''' <summary>
    ''' Opens the microphone setup help page through the shell's default handler; any failure shows
    ''' a notice instead.
    ''' </summary>
    Private Sub ToolStripBtnSetting_Click(sender As Object, e As EventArgs) Handles ToolStripBtnSetting.Click
        On Error GoTo L0

        Dim url As String = "https://support.example/W-RepPro/HowtoInitSetting.html"
        System.Diagnostics.Process.Start(url)
        Exit Sub
L0:

        MsgBox("録音デバイスのマイク設定動画ページが表示できませんでした。", MsgBoxStyle.MsgBoxSetForeground Or MB_TOPMOST, "W-RepPro")

    End Sub

End Class
