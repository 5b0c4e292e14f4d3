' Implements an audio player user control for an Office add-in that drives a native sound library
' through the handle in hwndrec: a file is opened, its format is read into wfileinfo, and play,
' pause, seek, speed and volume calls all go through that handle. Position is kept in three linked
' forms: the trackbar thumb on a 0 to 100000 scale, the GcTimePlay time in whole seconds, and the
' library's sample counter. Each handler converts between them using nplaytime and
' wfileinfo.TotalTime. While playing, Timer1 polls the counter to move the thumb and level meter
' and to detect the end; while paused, edits to the time box move the thumb instead. Global
' hotkeys registered on the control's window reach WndProc and call the same routines as the
' buttons. The file name and thumb position outlive the control through the ribbon and a shared
' field, and Load reopens from them.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Windows
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Public Class UserControlPlayer

    ''' <summary>
    ''' Returns the handle that every other VWSound call takes; the rest of the control treats
    ''' IntPtr.Zero in hwndrec as "no file open".
    ''' </summary>
    <DllImport("VWSound.dll", CharSet:=CharSet.Unicode)>
    Private Shared Function VWSoundOpen(filename As String, nstart As Long, nend As Long, hwnd As IntPtr) As IntPtr
    End Function

    <DllImport("VWSound.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True, EntryPoint:="VWSoundPlay")>
    Shared Function VWSoundPlay(ByVal handle As IntPtr) As Integer
    End Function

    <DllImport("VWSound.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True, EntryPoint:="VWSoundStop")>
    Private Shared Function VWSoundStop(handle As IntPtr) As Integer
    End Function

    <DllImport("VWSound.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True, EntryPoint:="VWSoundPause")>
    Shared Function VWSoundPause(ByVal handle As IntPtr) As Integer
    End Function

    <DllImport("VWSound.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True, EntryPoint:="VWSoundSeek")>
    Shared Function VWSoundSeek(ByVal handle As IntPtr, time As Long) As Integer
    End Function

    <DllImport("VWSound.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True, EntryPoint:="VWSoundClose")>
    Private Shared Function VWSoundClose(handle As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' The counter is in the same units as VWFILEINFO.TotalTime, so Timer1_Tick can divide one by
    ''' the other to get the fraction played.
    ''' </summary>
    <DllImport("VWSound.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True, EntryPoint:="VWSoundGetTimeCounter")>
    Private Shared Function VWSoundGetTimeCounter(handle As IntPtr) As Long
    End Function

    <DllImport("VWSound.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True, EntryPoint:="VWSoundGetLevel")>
    Private Shared Function VWSoundGetLevel(handle As IntPtr) As Integer
    End Function

    <DllImport("VWSound.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True, EntryPoint:="VWSoundGetVolume")>
    Private Shared Function VWSoundGetVolume() As Integer
    End Function

    <DllImport("VWSound.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True, EntryPoint:="VWSoundGetFileInfo")>
    Private Shared Function VWSoundGetFileInfo(ByVal handle As IntPtr, ByRef fileinfo As VWFILEINFO) As Integer
    End Function

    <DllImport("VWSound.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True, EntryPoint:="VWSoundSetVolume")>
    Private Shared Function VWSoundSetVolume(volume As Integer) As Long
    End Function

    <DllImport("VWSound.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True, EntryPoint:="VWSoundSetSpeed")>
    Private Shared Function VWSoundSetSpeed(ByVal handle As IntPtr, speed As Double, bpitch As Boolean) As Integer
    End Function

    ''' <summary>
    ''' Millisecond tick count, used only by Wait.
    ''' </summary>
    <DllImport("winmm.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function timeGetTime() As Integer
    End Function

    ''' <summary>
    ''' Passed ByRef to the native library, so the field order and sizes must match what it writes.
    ''' The code treats TotalTime as a sample count, since dividing it by SamplesPerSec gives
    ''' seconds.
    ''' </summary>
    Public Structure VWFILEINFO
        Dim TotalTime As Long
        Dim BitsPerSec As Integer
        Dim SamplesPerSec As Integer
        Dim BitsPerSample As Integer
        Dim Channels As Integer
        Dim FormatTag As Integer
        Dim bVBR As Integer
    End Structure

    ''' <summary>
    ''' Filled by VWSoundGetFileInfo on each open; TotalTime and SamplesPerSec are read by every
    ''' seek and by the end-of-file test.
    ''' </summary>
    Public wfileinfo As VWFILEINFO

    Public hwndrec As IntPtr
    ''' <summary>
    ''' Whole seconds of the open file. It is the divisor in every seconds-to-thumb conversion, so
    ''' it is zero until a file is opened.
    ''' </summary>
    Public nplaytime As Integer
    Dim times As TimeSpan

    Public recfilename As String
    ''' <summary>
    ''' True between starting play and pausing or reaching the end; it picks which branch rev, fast
    ''' and play_pause take, and whether GcTimePlay_ValueChanged moves the thumb.
    ''' </summary>
    Public bPlay As Boolean = False

    <DllImport("user32", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True, EntryPoint:="RegisterHotKey")>
    Private Shared Function RegisterHotKey(hwnd As Integer, id As Integer, fsModifiers As Integer, vk As Integer) As Integer
    End Function

    <DllImport("user32", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True, EntryPoint:="UnregisterHotKey")>
    Private Shared Function UnregisterHotKey(hwnd As Integer, id As Integer) As Integer
    End Function

    ''' <summary>
    ''' MsgBox style bit that keeps the message box above other windows, combined with
    ''' MsgBoxSetForeground in every prompt.
    ''' </summary>
    Private Const MB_TOPMOST = &H40000

    Private Const WM_HOTKEY As Int32 = &H312
    Private Const WM_USER As Int32 = &H400


    ''' <summary>
    ''' Hotkey ids arrive in WParam of WM_HOTKEY and are matched in WndProc.
    ''' </summary>
    Private Const WM_MyHotkeyId1 As Integer = WM_USER + 1
    Private Const WM_MyHotKeyId2 As Integer = WM_USER + 2
    Private Const WM_MyHotkeyId3 As Integer = WM_USER + 3
    Private Const WM_MyHotkeyId4 As Integer = WM_USER + 4
    Private Const WM_MyHotkeyId5 As Integer = WM_USER + 5
    Private Enum ModifierFlags
        None = &H0
        [ALT] = &H1
        [CONTROL] = &H2
        [SHIFT] = &H4
        [WIN] = &H8
        [CONTROL_ALT] = [CONTROL] Or [ALT]
        [CONTROL_SHIFT] = [CONTROL] Or [SHIFT]
        [CONTROL_ALT_SHIFT] = [CONTROL] Or [ALT] Or [SHIFT]
        [ALT_SHIFT] = [ALT] Or [SHIFT]
    End Enum

    Private Const MyHotkeyModifier1 As ModifierFlags = ModifierFlags.None
    Private Const MyHotkeyModifier2 As ModifierFlags = ModifierFlags.None
    Private Const MyHotkeyModifier3 As ModifierFlags = ModifierFlags.None
    Private Const MyHotkeyModifier4 As ModifierFlags = ModifierFlags.CONTROL
    Private Const MyHotkeyModifier5 As ModifierFlags = ModifierFlags.CONTROL

    Private Const MyHotkeyVirtualKey1 As Keys = Keys.Escape
    Private Const MyHotkeyVirtualKey2 As Keys = Keys.F5
    Private Const MyHotkeyVirtualKey3 As Keys = Keys.F6
    Private Const MyHotkeyVirtualKey4 As Keys = Keys.F1
    Private Const MyHotkeyVirtualKey5 As Keys = Keys.Tab

    Public Sub playclose()
        VWSoundClose(hwndrec)
    End Sub

    ''' <summary>
    ''' Busy-waits while pumping messages so the UI keeps responding; it ends once waittime
    ''' milliseconds have passed.
    ''' </summary>
    Private Sub Wait(ByVal waittime As Long)
        Dim TC As Long
        TC = timeGetTime()
        Do While (timeGetTime() - TC) < waittime
            System.Windows.Forms.Application.DoEvents()
        Loop
    End Sub


    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' Only WM_HOTKEY is handled here; every other message falls through to the base handler.
        Select Case m.Msg
            Case WM_HOTKEY
                Select Case m.WParam.ToInt32()
                    Case WM_MyHotkeyId1
                        ' Returning early when no file is chosen also skips MyBase.WndProc for
                        ' that hotkey message.
                        If recfilename = "" Then
                            MsgBox("ファイルが選択されていません", MsgBoxStyle.MsgBoxSetForeground Or MB_TOPMOST, "W_RepPro")
                            Exit Sub
                        End If
                        ' Each hotkey acts only when its button is enabled, so keys do nothing
                        ' until a file has been opened successfully.
                        If GcBtnPlay.Enabled = True Then
                            playb()
                        End If
                    Case WM_MyHotKeyId2
                        If recfilename = "" Then
                            MsgBox("ファイルが選択されていません", MsgBoxStyle.MsgBoxSetForeground Or MB_TOPMOST, "W_RepPro")
                            Exit Sub
                        End If
                        If GcBtnLeft.Enabled = True Then
                            leftb()
                        End If
                    Case WM_MyHotkeyId3
                        If recfilename = "" Then
                            MsgBox("ファイルが選択されていません", MsgBoxStyle.MsgBoxSetForeground Or MB_TOPMOST, "W_RepPro")
                            Exit Sub
                        End If
                        If GcBtnRight.Enabled = True Then
                            rightb()
                        End If
                    ' Ctrl+F1 and Ctrl+Tab need no open file: one pastes the current time, the
                    ' other reads a time from the document selection.
                    Case WM_MyHotkeyId4
                        counterpaste()
                    Case WM_MyHotkeyId5
                        countermove()
                End Select
        End Select
        MyBase.WndProc(m)

    End Sub
    ''' <summary>
    ''' Copies the time shown in GcTimePlay to the clipboard and has the add-in paste it into the
    ''' document; any failure is ignored.
    ''' </summary>
    Private Sub counterpaste()
        On Error GoTo L0
        Clipboard.SetText(GcTimePlay.Text)
        Globals.ThisAddIn.Paste()
        Exit Sub
L0:
    End Sub
    ''' <summary>
    ''' Clears read-only flags first, because a recursive delete fails on read-only entries; any
    ''' error ends the call quietly.
    ''' </summary>
    Public Shared Sub DeleteDirectory(dir As String)
        On Error GoTo L0
        Dim dirInfo As IO.DirectoryInfo = New IO.DirectoryInfo(dir)
        RemoveReadonlyAttribute(dirInfo)
        dirInfo.Delete(True)

        Exit Sub
L0:
    End Sub
    ''' <summary>
    ''' Walks the tree depth first. Setting Normal replaces every other attribute of that entry, not
    ''' only the read-only bit. An error part way through leaves the rest of the tree unchanged.
    ''' </summary>
    Public Shared Sub RemoveReadonlyAttribute(dirInfo As IO.DirectoryInfo)
        On Error GoTo L0
        If (dirInfo.Attributes And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then
            dirInfo.Attributes = IO.FileAttributes.Normal
        End If
        For Each fileInfo In dirInfo.GetFiles()
            If (fileInfo.Attributes And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then
                fileInfo.Attributes = IO.FileAttributes.Normal
            End If
        Next
        For Each subDirInfo In dirInfo.GetDirectories()
            RemoveReadonlyAttribute(subDirInfo)
        Next

        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' The file name and position are handed back so the next Load can reopen them. Hotkeys are
    ''' released so the keys return to other applications. This runs while the window handle still
    ''' exists; once the control is disposed, Handle can no longer be read.
    ''' </summary>
    Private Sub UserControlPlayer_HandleDestroyed(sender As Object, e As EventArgs) Handles MyBase.HandleDestroyed
        On Error GoTo L0
        Globals.Ribbons.RibbonW_RepPro.filename = recfilename
        Dim ret = UnregisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyId1)
        ret = UnregisterHotKey(Me.Handle.ToInt32(), WM_MyHotKeyId2)
        ret = UnregisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyId3)
        ret = UnregisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyId4)
        ret = UnregisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyId5)
        ' pauseback rewinds the thumb by the NumUpDown step, so the position saved next is the
        ' rewound one.
        pauseback()
        trackbarvalue = GcTrackBarPlay.Thumbs(0).Value
        playclose()
        Exit Sub
L0:
    End Sub


    Private Sub UserControlPlayer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo L0
        ' Ids WM_USER+1 to +5 map to Esc, F5, F6, Ctrl+F1 and Ctrl+Tab. The same ids must be used
        ' in WndProc, regkey, unregkey and HandleDestroyed. The return values are not checked, so a
        ' key already taken elsewhere fails silently.
        Dim ret = RegisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyId1, [ModifierFlags].None, MyHotkeyVirtualKey1)
        ret = RegisterHotKey(Me.Handle.ToInt32(), WM_MyHotKeyId2, [ModifierFlags].None, MyHotkeyVirtualKey2)
        ret = RegisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyId3, [ModifierFlags].None, MyHotkeyVirtualKey3)
        ret = RegisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyId4, [ModifierFlags].CONTROL, MyHotkeyVirtualKey4)
        ret = RegisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyId5, [ModifierFlags].CONTROL, MyHotkeyVirtualKey5)
        ' Centres the time label over the thumb: track left + 30 plus the thumb's fraction of
        ' (width − 64), minus half the label width. For example, with X = 10, width 464 and the
        ' thumb halfway, the label centre falls at 10 + 30 + 200 = 240.
        GcTimeTPlay.Left = GcTrackBarPlay.Location.X + 30 + (GcTrackBarPlay.Thumbs(0).Value / (GcTrackBarPlay.Maximum - GcTrackBarPlay.Minimum)) * (GcTrackBarPlay.Width - 64) - GcTimeTPlay.Width / 2
        GcBtnPlay.Enabled = False
        GcBtnLeft.Enabled = False
        GcBtnRight.Enabled = False
        GcTrackBarPlay.Enabled = False

        ' Load reopens the file whose name HandleDestroyed stored on the ribbon.
        recfilename = Globals.Ribbons.RibbonW_RepPro.filename
        playfilename = recfilename
        If playfilename <> "" Then
            recfilename = playfilename
            ' Opening with start and end of 0 and passing this control's window handle, the same
            ' way FileOk does.
            hwndrec = VWSoundOpen(recfilename, 0, 0, Handle)

            Dim ret2 = VWSoundGetFileInfo(hwndrec, wfileinfo)

            ' 24-bit files are rejected after opening: the file is closed and forgotten, and the
            ' controls stay disabled.
            If wfileinfo.BitsPerSample = 24 Then
                MsgBox("24bitファイルは再生できません。16bitに変換してください。", MsgBoxStyle.MsgBoxSetForeground Or MB_TOPMOST, "W_RepPro")
                playclose()
                hwndrec = IntPtr.Zero
                recfilename = ""
                Globals.Ribbons.RibbonW_RepPro.filename = recfilename
                Exit Sub
            End If
            GcTxtBFileName.Text = System.IO.Path.GetFileName(recfilename)

            ' The division gives seconds and is rounded to a whole number when stored. For
            ' example, 13,230,000 samples at 44,100 per second gives 300.
            nplaytime = wfileinfo.TotalTime / wfileinfo.SamplesPerSec

            Dim timet = TimeSpan.FromSeconds(nplaytime)
            GcTimeTotal.Value = timet
            ' The thumb scale is fixed at 0 to 100000 here and in FileOk; fast and
            ' GcTimePlay_ValueChanged clamp to that literal.
            GcTrackBarPlay.Maximum = 100000
            times = TimeSpan.FromSeconds(0)
            GcTimePlay.MaxValue = timet
            GcTimePlay.MinValue = times
            ' The shared position saved by HandleDestroyed is restored, then the library is seeked
            ' to match. Thumb 25000 of 300 s at 44,100 Hz seeks to 3,307,500 samples.
            GcTrackBarPlay.Thumbs(0).Value = trackbarvalue
            If hwndrec <> IntPtr.Zero Then
                VWSoundSeek(hwndrec, GcTrackBarPlay.Thumbs(0).Value / GcTrackBarPlay.Maximum * wfileinfo.TotalTime)
            End If
            GcBtnPlay.Enabled = True
            GcBtnLeft.Enabled = True
            GcBtnRight.Enabled = True
            GcTrackBarPlay.Enabled = True
        End If
        Exit Sub
L0:
    End Sub

    Private Sub GcBtnFileOpen_Click(sender As Object, e As EventArgs) Handles GcBtnFileOpen.Click
        On Error GoTo L0
        GcTxtBFileName.Text = ""
        ' The rest of the work happens in FileOk, which runs only when the user confirms a file.
        OpenFileDialogPlayFile.ShowDialog()
        Exit Sub
L0:
    End Sub

    Private Sub OpenFileDialogPlayFile_FileOk(sender As Object, e As CancelEventArgs) Handles OpenFileDialogPlayFile.FileOk
        On Error GoTo L0
        ' The name is stored on the ribbon before the extension and bit depth checks below; the
        ' bit depth check clears it again.
        recfilename = OpenFileDialogPlayFile.FileName
        Globals.Ribbons.RibbonW_RepPro.filename = recfilename
        playfilename = recfilename
        Dim extension = IO.Path.GetExtension(recfilename)
        ' The extension test is case-insensitive and allows only .wma, .mp3 and .wav; on
        ' rejection, nothing is opened or enabled.
        If extension.ToLower <> ".wma" And extension.ToLower <> ".mp3" And extension.ToLower <> ".wav" Then
            MsgBox("サポートしていないコーデックです。" + vbCrLf + "本ソフトで再生できるのは、mp3形式/wma形式/wav形式です。", MsgBoxStyle.MsgBoxSetForeground Or MB_TOPMOST, "W_RepPro")
            Exit Sub
        End If
        ' The file open so far is closed before the new one replaces its handle.
        If hwndrec <> IntPtr.Zero Then
            playclose()
        End If
        hwndrec = VWSoundOpen(recfilename, 0, 0, Handle)

        Dim ret = VWSoundGetFileInfo(hwndrec, wfileinfo)

        ' As in Load, a 24-bit file is closed and forgotten, so "no file" is what play reports.
        If wfileinfo.BitsPerSample = 24 Then
            MsgBox("24bitファイルは再生できません。16bitに変換してください。", MsgBoxStyle.MsgBoxSetForeground Or MB_TOPMOST, "W_RepPro")
            playclose()
            hwndrec = IntPtr.Zero
            recfilename = ""
            Globals.Ribbons.RibbonW_RepPro.filename = recfilename
            Exit Sub
        End If
        GcTxtBFileName.Text = System.IO.Path.GetFileName(recfilename)
        ' Same seconds and time-box limits as in Load, but the thumb is not reset, so it keeps its
        ' previous value for the new file.
        nplaytime = wfileinfo.TotalTime / wfileinfo.SamplesPerSec
        Dim time = TimeSpan.FromSeconds(nplaytime)
        GcTimeTotal.Value = time
        GcTrackBarPlay.Maximum = 100000
        times = TimeSpan.FromSeconds(0)
        GcTimePlay.MaxValue = time
        GcTimePlay.MinValue = times
        GcBtnPlay.Enabled = True
        GcBtnLeft.Enabled = True
        GcBtnRight.Enabled = True
        GcTrackBarPlay.Enabled = True
        OpenFileDialogPlayFile.Dispose()
        Exit Sub
L0:
    End Sub

    Private Sub GcTrackBarPlay_MouseUp(sender As Object, e As MouseEventArgs) Handles GcTrackBarPlay.MouseUp
        On Error GoTo L0

        ' Thumb to seconds: value / 100000 × nplaytime, rounded. For example, 50000 of 300 s gives
        ' 150 s.
        Dim time = TimeSpan.FromSeconds(CInt(GcTrackBarPlay.Thumbs(0).Value / 100000 * nplaytime))
        GcTimePlay.Value = time
        GcTimeTPlay.Value = time
        GcTimeTPlay.Left = GcTrackBarPlay.Location.X + 30 + (GcTrackBarPlay.Thumbs(0).Value / (GcTrackBarPlay.Maximum - GcTrackBarPlay.Minimum)) * (GcTrackBarPlay.Width - 64) - GcTimeTPlay.Width / 2
        If hwndrec <> IntPtr.Zero Then
            ' Seek target in samples: the thumb fraction times TotalTime.
            VWSoundSeek(hwndrec, GcTrackBarPlay.Thumbs(0).Value / GcTrackBarPlay.Maximum * wfileinfo.TotalTime)
        End If
        If hwndrec <> IntPtr.Zero Then
            VWSoundSeek(hwndrec, GcTrackBarPlay.Thumbs(0).Value / GcTrackBarPlay.Maximum * wfileinfo.TotalTime)
        End If

        Exit Sub
L0:
    End Sub
    ''' <summary>
    ''' Keeps the time box and floating label in step with the thumb, whether the user drags it or
    ''' Timer1 and the seek routines set it.
    ''' </summary>
    Private Sub GcTrackBarPlay_ThumbValueChanged(sender As Object, e As GrapeCity.Win.Bars.ThumbValueChangedEventArgs) Handles GcTrackBarPlay.ThumbValueChanged
        On Error GoTo L0
        Dim time = TimeSpan.FromSeconds(CInt(GcTrackBarPlay.Thumbs(0).Value / 100000 * nplaytime))
        GcTimePlay.Value = time
        GcTimeTPlay.Value = time
        GcTimeTPlay.Left = GcTrackBarPlay.Location.X + 30 + (GcTrackBarPlay.Thumbs(0).Value / (GcTrackBarPlay.Maximum - GcTrackBarPlay.Minimum)) * (GcTrackBarPlay.Width - 64) - GcTimeTPlay.Width / 2
        GcTrackBarPlay.Thumbs(0).Value = GcTrackBarPlay.Thumbs(0).Value
        Exit Sub
L0:
    End Sub


    ''' <summary>
    ''' Toggles between play and pause. Starting seeks to the thumb first, so any move made while
    ''' paused takes effect. Stopping hands off to pauseback.
    ''' </summary>
    Sub play_pause()
        On Error GoTo L1
        If recfilename = "" Then
            MsgBox("ファイルが選択されていません", MsgBoxStyle.MsgBoxSetForeground Or MB_TOPMOST, "W_RepPro")
            Exit Sub
        End If

        If bPlay = False Then   '再生していない場合
            Timer1.Start()
            GcBtnPlay.BackgroundImage = My.Resources.Pause
            bPlay = True
            If hwndrec <> IntPtr.Zero Then
                VWSoundSeek(hwndrec, GcTrackBarPlay.Thumbs(0).Value / GcTrackBarPlay.Maximum * wfileinfo.TotalTime)
                VWSoundPlay(hwndrec)
            End If
        Else    '再生している場合
            Timer1.Stop()
            GcBtnPlay.BackgroundImage = My.Resources.Play
            bPlay = False
            pauseback()
        End If
        Exit Sub
L1:
    End Sub
    ''' <summary>
    ''' Pauses and steps back by NumUpDown seconds, clamping at 0. For example, at 90 s with a step
    ''' of 3 and a length of 300 s, the thumb goes to 87 / 300 × 100000 = 29000 and the library
    ''' seeks there.
    ''' </summary>
    Private Sub pauseback()
        On Error GoTo L0
        ' Converting to Integer rounds, so the rewound point is always a whole second.
        Dim sec As Integer = CType(GcTimePlay.Value, TimeSpan).TotalSeconds - Convert.ToDouble(NumUpDown.Value)
        If CInt(sec / nplaytime * GcTrackBarPlay.Maximum) < 0 Then
            GcTrackBarPlay.Thumbs(0).Value = 0
        Else
            GcTrackBarPlay.Thumbs(0).Value = CInt(sec / nplaytime * GcTrackBarPlay.Maximum)
        End If
        If hwndrec <> IntPtr.Zero Then
            VWSoundPause(hwndrec)
            VWSoundSeek(hwndrec, GcTrackBarPlay.Thumbs(0).Value / GcTrackBarPlay.Maximum * wfileinfo.TotalTime)
        End If
        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Runs only while playing. It moves the thumb from the library's sample counter and shows the
    ''' current level.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        On Error GoTo L0
        Dim count As Double
        count = VWSoundGetTimeCounter(hwndrec)

        ' Fraction played times 100000. For example, 6,615,000 of 13,230,000 samples sets the
        ' thumb to 50000.
        GcTrackBarPlay.Thumbs(0).Value = count / wfileinfo.TotalTime * GcTrackBarPlay.Maximum
        Dim level As Integer
        level = VWSoundGetLevel(hwndrec)
        GcProgBarLevel.Value = CDec(level)
        GcBtnPlay.Enabled = True
        ' End is treated as within 0.1 s of the total, which is 4410 samples at 44,100 Hz, so a
        ' counter that stops just short of the last sample still ends playback.
        If count / wfileinfo.SamplesPerSec >= (wfileinfo.TotalTime / wfileinfo.SamplesPerSec) - 0.1 Then
            ' At the end, the player returns to the start in the stopped state and the ribbon's
            ' buttons are reset for another run.
            GcTrackBarPlay.Thumbs(0).Value = 0
            GcBtnPlay.BackgroundImage = My.Resources.Play
            bPlay = False
            VWSoundStop(hwndrec)
            Globals.Ribbons.RibbonW_RepPro.srstop(0)
            Timer1.Stop()
            GcTrackBarPlay.Thumbs(0).Value = 0
            Globals.Ribbons.RibbonW_RepPro.BtnSRStart.Enabled = True
            Globals.Ribbons.RibbonW_RepPro.BtnSRStop.Enabled = False
            Globals.Ribbons.RibbonW_RepPro.BtnReset.Enabled = False
            Globals.Ribbons.RibbonW_RepPro.ComBRefresh.Enabled = True
            Globals.Ribbons.RibbonW_RepPro.CheckBTimeLine.Enabled = True

            Globals.Ribbons.RibbonW_RepPro.srstop(0)
        End If
        Exit Sub
L0:
    End Sub

    Private Sub GcBtnPlay_Click(sender As Object, e As EventArgs) Handles GcBtnPlay.Click
        playb()
    End Sub
    ''' <summary>
    ''' Shared entry for the button and the Esc hotkey. An error raised while toggling is reported
    ''' as a possibly unsupported codec.
    ''' </summary>
    Public Sub playb()
        On Error GoTo L0
        If recfilename = "" Then
            MsgBox("ファイルが選択されていません", MsgBoxStyle.MsgBoxSetForeground Or MB_TOPMOST, "W_RepPro")
            Exit Sub
        End If
        play_pause()
        Exit Sub
L0:
        MsgBox("サポートされていないコーデックの可能性があります。", MsgBoxStyle.MsgBoxSetForeground Or MB_TOPMOST, "W_RepPro")
    End Sub

    ''' <summary>
    ''' Maps the volume thumb onto 0 to 65535. Half the maximum gives 32767.5, which rounds to
    ''' 32768.
    ''' </summary>
    Private Sub GcTrackBarVolume_ThumbValueChanged(sender As Object, e As GrapeCity.Win.Bars.ThumbValueChangedEventArgs) Handles GcTrackBarVolume.ThumbValueChanged
        On Error GoTo L0
        VWSoundSetVolume(GcTrackBarVolume.Thumbs(0).Value / GcTrackBarVolume.Maximum * 65535)
        Exit Sub
L0:
    End Sub

    Private Sub GcBtnLeft_Click(sender As Object, e As EventArgs) Handles GcBtnLeft.Click

        leftb()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Entry for the back button and F5; the five-second step itself is in rev.
    ''' </summary>
    Private Sub leftb()
        On Error GoTo L0
        If recfilename = "" Then
            MsgBox("ファイルが選択されていません", MsgBoxStyle.MsgBoxSetForeground Or MB_TOPMOST, "W_RepPro")
            Exit Sub
        End If
        rev()

        Exit Sub
L0:
    End Sub

    Private Sub GcBtnRight_Click(sender As Object, e As EventArgs) Handles GcBtnRight.Click
        rightb()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Entry for the forward button and F6; the step is in fast.
    ''' </summary>
    Private Sub rightb()
        On Error GoTo L0
        If recfilename = "" Then
            MsgBox("ファイルが選択されていません", MsgBoxStyle.MsgBoxSetForeground Or MB_TOPMOST, "W_RepPro")
            Exit Sub
        End If
        fast()
        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Moves back 5 s, clamping at 0. While paused it only moves the thumb, and the next play seeks
    ''' there. While playing, Timer1 is stopped around the move so a tick cannot overwrite the new
    ''' thumb value, then the library is seeked and playback resumes.
    ''' </summary>
    Public Sub rev()
        On Error GoTo L0
        If recfilename = "" Then
            Exit Sub
        End If
        ' For example, at 3 s the result is −2, so the thumb is clamped to 0.
        Dim sec As Integer = CType(GcTimePlay.Value, TimeSpan).TotalSeconds - 5
        If bPlay = False Then
            If CInt(sec / nplaytime * GcTrackBarPlay.Maximum) < 0 Then
                GcTrackBarPlay.Thumbs(0).Value = 0
            Else
                GcTrackBarPlay.Thumbs(0).Value = CInt(sec / nplaytime * GcTrackBarPlay.Maximum)
            End If
        Else

            Timer1.Stop()
            VWSoundPause(hwndrec)
            If CInt(sec / nplaytime * GcTrackBarPlay.Maximum) < 0 Then
                GcTrackBarPlay.Thumbs(0).Value = 0
            Else
                GcTrackBarPlay.Thumbs(0).Value = CInt(sec / nplaytime * GcTrackBarPlay.Maximum)
            End If
            Timer1.Start()
            If hwndrec <> IntPtr.Zero Then
                VWSoundSeek(hwndrec, GcTrackBarPlay.Thumbs(0).Value / GcTrackBarPlay.Maximum * wfileinfo.TotalTime)
                VWSoundPlay(hwndrec)
            End If
        End If

        Exit Sub
L0:
    End Sub
    ''' <summary>
    ''' Mirror of rev: forward 5 s, clamped at the 100000 thumb maximum. For example, at 298 of 300
    ''' s the target 303 maps above 100000, so the thumb stops at the end.
    ''' </summary>
    Public Sub fast()
        On Error GoTo L0
        If recfilename = "" Then
            Exit Sub
        End If
        Dim sec As Integer = CType(GcTimePlay.Value, TimeSpan).TotalSeconds + 5
        If bPlay = False Then
            If CInt(sec / nplaytime * GcTrackBarPlay.Maximum) > 100000 Then
                GcTrackBarPlay.Thumbs(0).Value = 100000
            Else
                GcTrackBarPlay.Thumbs(0).Value = CInt(sec / nplaytime * GcTrackBarPlay.Maximum)
            End If
        Else
            Timer1.Stop()
            VWSoundPause(hwndrec)
            If CInt(sec / nplaytime * GcTrackBarPlay.Maximum) > 100000 Then
                GcTrackBarPlay.Thumbs(0).Value = 100000
            Else
                GcTrackBarPlay.Thumbs(0).Value = CInt(sec / nplaytime * GcTrackBarPlay.Maximum)
            End If
            Timer1.Start()
            If hwndrec <> IntPtr.Zero Then
                VWSoundSeek(hwndrec, GcTrackBarPlay.Thumbs(0).Value / GcTrackBarPlay.Maximum * wfileinfo.TotalTime)
                VWSoundPlay(hwndrec)
            End If
        End If
        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Only while paused does the typed time drive the thumb; during play, the thumb drives the
    ''' time box, and reacting here as well would fight Timer1.
    ''' </summary>
    Private Sub GcTimePlay_ValueChanged(sender As Object, e As EventArgs) Handles GcTimePlay.ValueChanged
        On Error GoTo L0
        If bPlay = False Then
            Dim sec As Integer
            ' Time box to thumb: seconds / nplaytime × 100000, capped at 100000. For example, 150
            ' of 300 s gives 50000.
            sec = CType(GcTimePlay.Value, TimeSpan).TotalSeconds
            If CInt(sec / nplaytime * GcTrackBarPlay.Maximum) > 100000 Then
                GcTrackBarPlay.Thumbs(0).Value = 100000
            Else
                GcTrackBarPlay.Thumbs(0).Value = CInt(sec / nplaytime * GcTrackBarPlay.Maximum)
            End If
        End If
        Exit Sub
L0:
    End Sub

    Private Sub GcTrackBarSpeed_ThumbValueChanged(sender As Object, e As GrapeCity.Win.Bars.ThumbValueChangedEventArgs) Handles GcTrackBarSpeed.ThumbValueChanged
        On Error GoTo L0
        ' Speed is 0.5 plus a tenth of the thumb value, with pitch preserved. For example, 5 gives
        ' 1.0 and 15 gives 2.0.
        VWSoundSetSpeed(hwndrec, 0.5 + (GcTrackBarSpeed.Thumbs(0).Value / 10), True)
        Exit Sub
L0:
    End Sub

    Private Sub GcBtnCounterMove_Click(sender As Object, e As EventArgs) Handles GcBtnCounterMove.Click
        countermove()
    End Sub

    ''' <summary>
    ''' Reads a time from the selected text in the host document and jumps playback to it. It needs
    ''' at least three colon-separated parts; fewer raises an index error, which ends the call
    ''' through the handler.
    ''' </summary>
    Private Sub countermove()
        On Error GoTo L1
        Dim hour As Integer
        Dim min As Integer
        Dim sec As Integer
        Dim currentRange As String = Globals.ThisAddIn.Application.Selection.Text
        If currentRange = "" Then
            Exit Sub
        End If
        Dim timerange As String
        Dim timeval As String()
        ' Wide digits and colons become narrow ones, converted under locale &H411, so "０１：０２：０３"
        ' is read like "01:02:03".
        timerange = StrConv(currentRange, vbNarrow, &H411)
        timeval = timerange.Split(":")
        ' An unparsable hour is left as 0, whereas a bad minute or second aborts the jump.
        Int32.TryParse(timeval(0), hour)
        If Int32.TryParse(timeval(1), min) = False Then
            Exit Sub
        End If
        If Int32.TryParse(timeval(2), sec) = False Then
            Exit Sub
        End If
        Dim ts = New TimeSpan(hour, min, sec)
        If bPlay = True Then
            Timer1.Stop()
            VWSoundPause(hwndrec)
            ' bPlay is cleared briefly so that GcTimePlay_ValueChanged moves the thumb to the new
            ' time; the seek that follows reads that thumb.
            bPlay = False
            GcTimePlay.Value = ts
            bPlay = True
            Timer1.Start()
            If hwndrec <> IntPtr.Zero Then
                VWSoundSeek(hwndrec, GcTrackBarPlay.Thumbs(0).Value / GcTrackBarPlay.Maximum * wfileinfo.TotalTime)
                VWSoundPlay(hwndrec)
            End If
        Else
            ' While paused, setting the time box is enough, because its ValueChanged handler moves
            ' the thumb and the next play seeks there.
            GcTimePlay.Value = ts
        End If
        Exit Sub
L1:
    End Sub

    ''' <summary>
    ''' Public counterparts of the hotkey code in Load and HandleDestroyed, using the same ids and
    ''' keys, so other code can turn the keys on and off while the control stays open.
    ''' </summary>
    Public Sub regkey()
        Dim ret = RegisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyId1, [ModifierFlags].None, MyHotkeyVirtualKey1)
        ret = RegisterHotKey(Me.Handle.ToInt32(), WM_MyHotKeyId2, [ModifierFlags].None, MyHotkeyVirtualKey2)
        ret = RegisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyId3, [ModifierFlags].None, MyHotkeyVirtualKey3)
        ret = RegisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyId4, [ModifierFlags].CONTROL, MyHotkeyVirtualKey4)
        ret = RegisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyId5, [ModifierFlags].CONTROL, MyHotkeyVirtualKey5)
    End Sub
    Public Sub unregkey()
        Dim ret = UnregisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyId1)
        ret = UnregisterHotKey(Me.Handle.ToInt32(), WM_MyHotKeyId2)
        ret = UnregisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyId3)
        ret = UnregisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyId4)
        ret = UnregisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyId5)
    End Sub
    ''' <summary>
    ''' Mirrors recfilename when a file is chosen or reloaded.
    ''' </summary>
    Dim playfilename As String
    ' Shared, as each opening of the pane creates a new control.
    Shared trackbarvalue As Integer

End Class
