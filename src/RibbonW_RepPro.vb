' Runs a Word ribbon that turns speech into document text and then tidies that text. Starting
' recognition passes a network check, a server licence check made through a hidden browser form,
' and a registry check. It then opens a hidden Chrome session on a recognition page and a SignalR
' hub connection, and both share one random id, key and IV. Encrypted interim and final results
' come in through the hub and are decrypted with Rijndael. They are posted back to the starting
' thread, where interim text fills a preview pane and final text is appended to the active
' document. The punctuation, line-break, space and timestamp tools first copy the whole document
' to the clipboard, so that an "undo" prompt can paste it back.
Imports Microsoft.Office.Tools.Ribbon
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports Microsoft.AspNet.SignalR.Client
Imports OpenQA.Selenium
Imports OpenQA.Selenium.Chrome
Imports System.Windows.Threading
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports System.Net.NetworkInformation
Imports System.Management

Public Class RibbonW_RepPro
    ''' <summary>
    ''' timeGetTime returns milliseconds since Windows started; Wait measures its delay against it.
    ''' </summary>
    Declare Function timeGetTime Lib "winmm.dll" () As Integer
    ''' <summary>
    ''' Holds the cmd process that opens the sound settings; only recdevicedisp sets it.
    ''' </summary>
    Private p1 As Process ''録音デバイス用
    ''' <summary>
    ''' The Windows MessageBox topmost flag, added to each MsgBox style so the dialogs stay above
    ''' Word and the hidden browser windows.
    ''' </summary>
    Private Const MB_TOPMOST As Integer = &H40000

    Public usercontrolreccheckp As UserControlRecCheck
    Public usercontrolpretextbp As UserControlPreTextB
    Public usercontrolplayerp As UserControlPlayer
    Public usercontrolTTSp As UserControlTTS
    Public recfile As String
    Private formmsgp As FormMsg
    ''' <summary>
    ''' Per-session id: the 64 uppercase hex characters of a SHA-256 over a new GUID; its first 20
    ''' characters become usernamep.
    ''' </summary>
    Dim hash As String
    ''' <summary>
    ''' Picks the numbered server path segments and the result page number for each session.
    ''' </summary>
    Dim randomval As New Random()
    Dim service As ChromeDriverService
    Public webDriver As IWebDriver
    Dim hubConnection As HubConnection
    Dim myHub As IHubProxy
    ''' <summary>
    ''' Dispatcher of the thread that started the session; hub callbacks post their document and
    ''' text-box updates through it.
    ''' </summary>
    Dim _dispather As Dispatcher = Nothing
    ''' <summary>
    ''' Second dispatcher captured on the same thread, used by the interim-result handler.
    ''' </summary>
    Dim _dispather2 As Dispatcher = Nothing
    ''' <summary>
    ''' Session id sent both to the hub's Join and to the Chrome page as "id".
    ''' </summary>
    Dim usernamep As String = ""
    ''' <summary>
    ''' 16-character IV text made by GeneratePassword1; it is sent to the Chrome page and reused to
    ''' decrypt every hub message.
    ''' </summary>
    Dim ivdatap As String = ""
    ''' <summary>
    ''' Timestamp put before lines when the timeline box is checked; the first interim result of
    ''' each utterance sets it.
    ''' </summary>
    Dim ftime As String = ""
    ''' <summary>
    ''' True means the next interim result starts a new utterance and must restamp ftime; each final
    ''' result sets it back to True.
    ''' </summary>
    Dim fnflg As Boolean = True
    ''' <summary>
    ''' Start time of the session, set together with ts0 just before TimerCount starts.
    ''' </summary>
    Public dt0 As DateTime
    Public dt As DateTime
    ''' <summary>
    ''' Span of 90 minutes set at session start beside dt0.
    ''' </summary>
    Public ts0 As System.TimeSpan
    Public ts As System.TimeSpan
    Public tsR As System.TimeSpan
    ''' <summary>
    ''' Ends the message-pumping loop at the end of srstartmain once it becomes True.
    ''' </summary>
    Public timeflg As Boolean = False
    Private passwordChars1 As String = "123456789abcdefghjkmnpqrstuvwxyzABCDEFGHJKLMNPQRSTUVWXYZ"
    ''' <summary>
    ''' 60 characters: all digits, and lowercase and uppercase letters without i and I.
    ''' </summary>
    Private passwordChars2 As String = "0123456789abcdefghjklmnopqrstuvwxyzABCDEFGHJKLMNOPQRSTUVWXYZ"
    Public formwebp As FormWeb
    Public formhotkeyp As FormHotKey
    Dim doc As Microsoft.Office.Interop.Word.Document
    ''' <summary>
    ''' File the player transcribes in player mode; loadmain points it at a sample file, and an
    ''' empty value blocks player-synchronised starts.
    ''' </summary>
    Public filename As String = String.Empty
    ''' <summary>
    ''' Separate player process used with 64-bit Office; it stays Nothing until PlayerPlanes(True)
    ''' runs there.
    ''' </summary>
    Public procPlay As Process

    Private Sub RibbonW_RepPro_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load

        ' Any runtime error ends the load quietly at L0.
        On Error GoTo L0

        Dim chk4 As Integer
        ' A result other than 1 turns the ribbon into the licence message through ng_msg, and the
        ' rest of the set-up is skipped.
        chk4 = lisencecheck() 'v3.0
        If chk4 <> 1 Then
            ng_msg("インストールしてし直してください。", "", "")
            Exit Sub
        End If

        Call loadmain()

        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' The part of RibbonW_RepPro_Load behind its licence check.
    ''' </summary>
    Friend Sub loadmain()
        On Error GoTo L0


        ' Each other running Word process makes this instance warn the user and kill its own
        ' process, so the add-in only sets up in a lone Word.
        Dim pProcMe1 As Process = Process.GetCurrentProcess()
        Dim pProcs1() As Process = System.Diagnostics.Process.GetProcessesByName("WINWORD")

        For Each pProcY1 As Process In pProcs1
            If pProcY1.Id <> pProcMe1.Id Then
                MsgBox("既に別のWordが起動しています。" & vbCrLf & _
                "他のWordをすべて閉じてから起動し直してください。", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
                Dim pMe As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
                pMe.Kill()
                pMe.Close()
                pMe.Dispose()
            End If
        Next

        ' Idle state: only Start is enabled, and the refresh interval defaults to 10, which
        ' srstartmain later sends to the Chrome page.
        GrpLicense.Visible = False

        BtnSRStart.Enabled = True
        BtnSRStop.Enabled = False
        BtnReset.Enabled = False
        ComBRefresh.Text = 10
        ComBRefresh.Enabled = True

        ' A recording left by an earlier recording check is deleted at load.
        recfile = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\SolreZo\W-RepPro\" + "recvoice.wav"
        If File.Exists(recfile) Then
            ' From here on, errors in the rest of loadmain are skipped instead of jumping to L0,
            ' because Resume Next stays in force for the procedure.
            On Error Resume Next
            File.Delete(recfile)
        End If

        ' Creates the hidden hotkey form and registers its keys at load; CheckBKey later toggles
        ' the registration.
        formhotkeyp = New FormHotKey
        formhotkeyp.Visible = False
        formhotkeyp.regkey()

        ' This FormWeb serves the licence checks made before the first session; srstartmain
        ' replaces it with a fresh one for each session.
        formwebp = New FormWeb

        filename = Environment.GetFolderPath(Environment.SpecialFolder.MyMusic) + "\SolreZo\SampleVoice.mp3"

        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Shows up to three lines in the licence group and hides every working group, leaving only the
    ''' message visible.
    ''' </summary>
    Private Sub ng_msg(ByVal s1 As String, ByVal s2 As String, ByVal s3 As String)
        LblLicence1.Label = s1
        LblLicence2.Label = s2
        LblLicence3.Label = s3

        GrpSR.Visible = False
        GrpSetting.Visible = False
        GrpEdit.Visible = False
        GrpHelp.Visible = False
        GrpLicense.Visible = True

    End Sub

    Private Sub RibbonW_RepPro_Close(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Close
        On Error GoTo L0

        ' On ribbon close, every chromedriver process is killed, then the external player if it is
        ' still running, then the Word process itself.
        Dim pProcs1() As Process = Process.GetProcessesByName("chromedriver")

        For Each pProcY1 As Process In pProcs1
            pProcY1.Kill()
        Next

        ' AP64 = 1 means 64-bit Office, where the player is a separate Player.exe held in
        ' procPlay, which stays Nothing until the player is first opened.
        If Globals.ThisAddIn.AP64 = 1 AndAlso procPlay IsNot Nothing AndAlso procPlay.HasExited = False Then
            procPlay.Kill()
            procPlay.Close()
            procPlay.Dispose()
        End If

        Dim pProcMe3 As Process = Process.GetCurrentProcess()
        pProcMe3.Kill()
        pProcMe3.Close()
        pProcMe3.Dispose()

        Exit Sub
L0:
    End Sub

    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles BtnOK.Click
        TabSR.Visible = False
    End Sub

    Private Sub BtnRecDevice_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles BtnRecDevice.Click
        On Error GoTo L0

        recdevicedisp()

        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Opens the Sound control panel on its recording tab (mmsys.cpl page 1) through a hidden cmd
    ''' process.
    ''' </summary>
    Private Sub recdevicedisp()

        On Error GoTo L0

        Dim si1 As New System.Diagnostics.ProcessStartInfo
        si1.FileName = System.Environment.GetEnvironmentVariable("ComSpec") '' cmd.exeへの絶対パス
        si1.RedirectStandardInput = False ''標準入力はリダイレクトしない
        si1.RedirectStandardOutput = True ''標準出力をリダイレクトする
        si1.UseShellExecute = False ''シェルを利用するか？required
        si1.CreateNoWindow = True ''コンソール・ウィンドウを開かない
        si1.Arguments = "/ccontrol.exe mmsys.cpl,,1"
        p1 = System.Diagnostics.Process.Start(si1) ''遅延が発生する
        ' Waits for cmd to finish, then pumps messages for a second before disposing; the process
        ' is killed only if it still runs after that.
        p1.WaitForExit()
        Wait(1000)
        If p1.HasExited = False Then
            p1.Kill()
        End If
        p1.Dispose()

        Exit Sub

L0:
    End Sub

    Declare Function waveInGetNumDevs Lib "winmm.dll" () As Integer

    ''' <summary>
    ''' Busy-waits while pumping the message queue until waittime milliseconds have passed;
    ''' Wait(500), for example, loops for half a second and keeps the ribbon responsive.
    ''' </summary>
    Private Sub Wait(ByVal waittime As Long)
        On Error GoTo L0
        Dim starttime As Long
        starttime = timeGetTime

        Do While timeGetTime - starttime < waittime
            Application.DoEvents()
        Loop

        Exit Sub
L0:
    End Sub

    Friend Sub BtnSRStart_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles BtnSRStart.Click

        On Error GoTo L0

        ' With 64-bit Office the player runs outside Word, so sync is switched off; on 32-bit
        ' Office, sync with no file selected opens the player and stops here.
        If Globals.ThisAddIn.AP64 = 1 Then '64bitOffice
            CheckBPlayKey.Visible = False
            CheckBPlayerSync.Checked = False
        Else '32bit
            If filename = "" And CheckBPlayerSync.Checked Then
                MsgBox("「プレーヤー同期」にチェックが入っていますが、" & vbCrLf & _
                       "文字化する録音ファイルが選択されていません。" & vbCrLf & _
                       "プレーヤーの[参照]ボタンからファイルを設定してください。", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
                If ToggleBtnPlayer.Checked = False Then
                    PlayerPlanes(True)
                    ToggleBtnPlayer.Checked = True
                End If
                Exit Sub
            End If
        End If

        ' Buttons are switched to the running state before srstart, so a second Start can't begin
        ' another session; each failure path turns them back.
        BtnSRStart.Enabled = False
        BtnSRStop.Enabled = True
        BtnReset.Enabled = True
        ComBRefresh.Enabled = False
        srstart(0)

        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Reports a failure and puts the four start-related controls back to their idle state.
    ''' </summary>
    Private Sub ng_srstart(ByVal s1 As String)
        On Error GoTo L0

        MsgBox(s1, vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
        BtnSRStart.Enabled = True
        BtnSRStop.Enabled = False
        BtnReset.Enabled = False
        ComBRefresh.Enabled = True
        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Runs the checks in order: network, server licence, then registry; each failure reports and
    ''' returns before srstartmain runs.
    ''' </summary>
    Public Sub srstart(ByVal srn As Integer) ''0=VTSR 1=JPSR

        If Not NetworkInterface.GetIsNetworkAvailable Then
            ng_srstart("ネットワークに接続されていません。" & vbCrLf & _
                        "本ソフトを実行するには、ネット接続が必要です。")
            Exit Sub
        End If

        Dim chk5 As Boolean = WebLicense()
        If chk5 = False Then
            Exit Sub
        End If

        Dim chk4 As Integer
        chk4 = lisencecheck() 'v3.0
        If chk4 <> 1 Then
            ng_srstart("インストールしてし直してください。")
            Exit Sub
        End If

        Call srstartmain(srn)
    End Sub

    ''' <summary>
    ''' The part of srstart behind its licence checks.
    ''' </summary>
    Friend Sub srstartmain(ByVal srn As Integer)

        ' waveInGetNumDevs counts enabled recording devices; with none, the sound settings open
        ' after the message and the buttons return to idle.
        If waveInGetNumDevs() <= 0 Then
            Dim result As MsgBoxResult
            result = MsgBox("録音デバイスがすべて無効になっています。", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
            If result = vbOK Then
                recdevicedisp()
            End If

            BtnSRStart.Enabled = True
            BtnSRStop.Enabled = False
            BtnReset.Enabled = False
            ComBRefresh.Enabled = True
            Exit Sub
        End If

        If Not NetworkInterface.GetIsNetworkAvailable Then
            ng_srstart("ネットワークに接続されていません。" & vbCrLf & _
                        "本ソフトを実行するには、ネット接続が必要です。")
            Exit Sub
        End If

        ' One prompt covers all running Chrome processes before the driver starts its own Chrome.
        Dim pProcs1() As Process = Process.GetProcessesByName("chrome")
        Dim n As Integer = 0

        ' n is 0 before the question, 1 once the user agrees to close Chrome, and 2 if they
        ' refuse; with srn 0, a refusal restores the buttons and leaves.
        For Each pr As Process In pProcs1
            If n = 0 Then
                Dim result As MsgBoxResult
                result = MsgBox("既にChromeが起動しています。" & vbCrLf & _
                                "全てのChromeを強制的に閉じてもよろしいですか？", vbYesNo + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
                If result = MsgBoxResult.Yes Then
                    n = 1
                Else
                    n = 2
                End If
            End If
            If n = 1 Then
                pr.Kill()
            ElseIf n = 2 Then
                If srn = 0 Then
                    BtnSRStart.Enabled = True
                    BtnSRStop.Enabled = False
                    BtnReset.Enabled = False
                    ComBRefresh.Enabled = True
                    Exit Sub
                End If
            End If
        Next

        ' On 32-bit Office the player control is created if needed so its bPlay flag can be read;
        ' recognition is refused while playback runs.
        If Globals.ThisAddIn.AP64 <> 1 Then '''64bitOffice
            If usercontrolplayerp Is Nothing Then
                usercontrolplayerp = New UserControlPlayer
            End If
            If usercontrolplayerp.bPlay Then
                MsgBox("再生中です。再生を停止してから実行してください。", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
                BtnSRStart.Enabled = True
                BtnSRStop.Enabled = False
                BtnReset.Enabled = False
                ComBRefresh.Enabled = True
                Exit Sub
            End If
        End If

        ' The start dialog is modal; on 64-bit Office its third group of labels is hidden.
        Dim formsrstart As New FormSRStart
        If Globals.ThisAddIn.AP64 = 1 Then '''64bitOffice
            formsrstart.LblRecLine3.Visible = False
            formsrstart.LblRecLine3A.Visible = False
            formsrstart.LblRecLine3B.Visible = False
        End If
        formsrstart.ShowDialog()

        ' flgsrstart stays False when the dialog is closed without starting.
        If formsrstart.flgsrstart = False Then
            BtnSRStart.Enabled = True
            BtnSRStop.Enabled = False
            BtnReset.Enabled = False
            ComBRefresh.Enabled = True
            Exit Sub
        End If

        ' rbsrselect 0 turns player sync off; 1 is the player-file mode, which on 32-bit Office
        ' needs a selected file and a visible player.
        Dim rbsr As Integer
        rbsr = formsrstart.rbsrselect
        If rbsr = 0 Then
            CheckBPlayerSync.Checked = False
        End If

        If rbsr = 1 AndAlso Globals.ThisAddIn.AP64 <> 1 Then '''64bitOffice
            If filename = "" Then
                MsgBox("文字化する録音ファイルが選択されていません。", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
                If ToggleBtnPlayer.Checked = False Then
                    PlayerPlanes(True)
                    ToggleBtnPlayer.Checked = True
                End If
                BtnSRStart.Enabled = True
                BtnSRStop.Enabled = False
                BtnReset.Enabled = False
                ComBRefresh.Enabled = True
                Exit Sub
            Else
                If usercontrolplayerp.Visible = False Then
                    PlayerPlanes(True)
                    ToggleBtnPlayer.Checked = True
                End If
            End If
        End If


        ' Each session gets a fresh hidden FormWeb whose browser, timers and licence flag belong
        ' to this session.
        formwebp = New FormWeb
        formwebp.Visible = False
        If rbsr = 1 AndAlso Globals.ThisAddIn.AP64 <> 1 Then '''64bitOffice
            If ToggleBtnPlayer.Checked = False Then
                PlayerPlanes(True)
                ToggleBtnPlayer.Checked = True
            End If
        End If

        ' rng spans the whole document and is captured by the hub handlers; each insert sets Start
        ' to End and assigns Text, so results are appended after the existing content.
        doc = Globals.ThisAddIn.Application.ActiveDocument
        Dim rng As Microsoft.Office.Interop.Word.Range = doc.Range
        Dim outputtext As String

        ' The preview pane must exist before hub messages arrive, because both handlers write into
        ' usercontrolpretextbp.
        PreTextBPlanes(True)

        formmsgp = New FormMsg
        formmsgp.LblMsg.Text = "Chromeを起動中です。そのまましばらくお待ちください。"
        formmsgp.Show()

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' Text left in the preview from earlier work is appended to the document before the pane
        ' is cleared.
        If srn = 0 Then
            If usercontrolpretextbp.PreTextB.Text <> "" Then
                outputtext = ""
                outputtext = usercontrolpretextbp.PreTextB.Text
                rng.Start = rng.End
                rng.Select()
                rng.Text = outputtext
            End If
            usercontrolpretextbp.PreTextB.Text = ""
        End If

        ' Builds the session id: the GUID string hashed with SHA-256, each of the 32 bytes written
        ' as two hex digits ("{0:X2}"), giving 64 characters.
        Dim uid As Guid = Guid.NewGuid()
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(uid.ToString())
        Dim sha256 As SHA256 = New SHA256CryptoServiceProvider()
        Dim hashValue As Byte() = sha256.ComputeHash(bytes)

        Dim sb As StringBuilder = New StringBuilder()
        For i As Integer = 0 To hashValue.Length - 1
            sb.AppendFormat("{0:X2}", hashValue(i))
        Next
        hash = sb.ToString()

        Dim jj As Integer
        Dim ir As Integer
        Dim irv As String
        Dim randA(10) As String

        ' Next(10) gives 0 to 9; for example jj = 6 and ir = 3 make the results page
        ' ".../WebVoiceMain/03/SRResult7.aspx?id=" plus the hash.
        jj = randomval.Next(10)
        randA(0) = "00"
        randA(1) = "01"
        randA(2) = "02"
        randA(3) = "03"
        randA(4) = "04"
        randA(5) = "05"
        randA(6) = "06"
        randA(7) = "07"
        randA(8) = "08"
        randA(9) = "09"
        randA(10) = "10"

        ir = randomval.Next(10)
        irv = randA(ir)

        formwebp.WebBrowser1.ScriptErrorsSuppressed = True

        formwebp.WebBrowser1.Navigate(New Uri(My.Settings.ServiceUrl + "WebVoiceMain/" + irv + "/SRResult" + (jj + 1).ToString() + ".aspx?id=" & hash))

        ' Pumps messages until the results page has loaded; the ribbon call stays blocked but Word
        ' keeps repainting.
        Do While formwebp.WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            Application.DoEvents()
        Loop

        ' The recognition timer runs only in the srn 0 mode.
        If srn = 0 Then
            BtnSRStart.Enabled = False
            BtnSRStop.Enabled = True
            formwebp.Timer1Rcog.Start()
        End If

        ' Sets the id, the IV and the key: key and IV are 16 ASCII characters, so their UTF-8
        ' bytes are 16 each, which Rijndael takes as a 128-bit key and IV.
        usernamep = hash.Substring(0, 20)
        ivdatap = GeneratePassword1(16)
        Dim ip = GeneratePassword2(16)
        ' The refresh interval comes from ComBRefresh and goes to the Chrome page as "it"; a
        ' non-numeric entry throws here.
        Dim it As Integer = CInt(ComBRefresh.Text)
        Dim rrs As String
        Dim rrn As Integer
        Dim rans(10) As String

        rans(0) = "00"
        rans(1) = "01"
        rans(2) = "02"
        rans(3) = "03"
        rans(4) = "04"
        rans(5) = "05"
        rans(6) = "06"
        rans(7) = "07"
        rans(8) = "08"
        rans(9) = "09"
        rans(10) = "10"

        ' rrs picks one of the hub path segments "00" to "09" and is also sent to the page as
        ' "ir", so the page and this listener connect to the same hub.
        rrn = randomval.Next(10)
        rrs = rans(rrn)

        hubConnection = New HubConnection(My.Settings.ServiceUrl + "SVRVV3/" + rrs + "/")
        Try
            myHub = hubConnection.CreateHubProxy("vHub")
            ' Start().Wait() blocks until connected. On failure the buttons are reset before
            ' srstop, so srstop's BtnSRStop guard returns at once, since no Chrome session exists
            ' yet.
            hubConnection.Start().Wait()
        Catch ex As Exception
            MsgBox("正しくネット接続されていない可能性があります。" & vbCrLf & _
                   "ネット接続を確認してください。", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
            formmsgp.Close()
            BtnSRStart.Enabled = True
            BtnSRStop.Enabled = False
            BtnReset.Enabled = False
            ComBRefresh.Enabled = True
            Call srstop(0)
            Exit Sub
        End Try

        ''reciev message
        _dispather = Dispatcher.CurrentDispatcher
        ' "Receive" carries final results as Base64 ciphertext. The callback runs on a SignalR
        ' thread, so decrypting and all Word range work are posted to the starting thread through
        ' _dispather.
        myHub.On(Of String, String)("Receive",
                 Sub(message, id)
                     Dim keybytes As Byte() = Encoding.UTF8.GetBytes(ip)
                     Dim ivbytes As Byte() = Encoding.UTF8.GetBytes(ivdatap)
                     Dim cipher As Byte() = Convert.FromBase64String(message)
                     Dim clearstr As String = ""

                     _dispather.BeginInvoke(
                          Sub()
                              Dim decstr As String = ""
                              If srn = 0 Then
                                  If CheckBTimeLine.Checked Then
                                      ' With the timeline on, the stamp taken at the utterance's
                                      ' first interim result goes before the text with two spaces;
                                      ' the timestamp tool's pattern removes the stamp and one of
                                      ' those spaces.
                                      decstr = ftime + "  " + DecryptStringFromBytes(cipher, keybytes, ivbytes)
                                  Else
                                      decstr = DecryptStringFromBytes(cipher, keybytes, ivbytes)
                                  End If
                              End If

                              ' Replaces the decrypted text's last character with a CR so each
                              ' result ends its own paragraph; for example "ABC!" is written as
                              ' "ABC" followed by a CR.
                              clearstr = decstr.Substring(0, decstr.Length - 1) + vbCr
                              rng.Start = rng.End
                              rng.Select()
                              rng.Text = clearstr
                              ' The next interim result then starts a new utterance and restamps
                              ' ftime.
                              fnflg = True

                              If srn = 0 Then
                                  ' The preview is cleared because its text is now in the
                                  ' document.
                                  usercontrolpretextbp.PreTextB.Text = ""
                              End If
                          End Sub)
                 End Sub)

        ''inter message
        _dispather2 = Dispatcher.CurrentDispatcher
        ' "ReceiveInterTrim" carries interim results; only the first one after a final result sets
        ' ftime.
        myHub.On(Of String, String)("ReceiveInterTrim",
                 Sub(message, id)
                     If fnflg = True Then
                         If srn = 0 Then
                             Dim tsx, ts1, ts2 As System.TimeSpan
                             Dim ti As Integer
                             ' Clock time is used for microphone input and on 64-bit Office. In
                             ' player mode the stamp is the player position minus one second,
                             ' floored at 0: at 65 s, ti = 64 and the stamp is "00:01:04".
                             If rbsr = 0 Then
                                 ftime = DateTime.Now.ToString("HH:mm:ss")
                             Else
                                 If Globals.ThisAddIn.AP64 = 1 Then '''64bitOffice
                                     ftime = DateTime.Now.ToString("HH:mm:ss")
                                 Else '32bit
                                     ts2 = usercontrolplayerp.GcTimePlay.Value
                                     ts1 = System.TimeSpan.FromSeconds(1)
                                     ti = ts2.TotalSeconds - ts1.TotalSeconds
                                     ' A position under one second gives a negative ti; at 0.4 s,
                                     ' for example, -0.6 rounds to -1 and is set to 0.
                                     If ti < 0 Then
                                         ti = 0
                                     End If
                                     tsx = New System.TimeSpan(0, 0, ti)
                                     ftime = tsx.ToString()
                                 End If
                             End If
                         End If
                         fnflg = False
                     End If

                     ' Interim messages are decrypted on the hub thread, and only the text-box
                     ' update is posted to the starting thread.
                     Dim keybytes As Byte() = Encoding.UTF8.GetBytes(ip)
                     Dim ivbytes As Byte() = Encoding.UTF8.GetBytes(ivdatap)
                     Dim cipher As Byte() = Convert.FromBase64String(message)
                     Dim clearstr As String = DecryptStringFromBytes(cipher, keybytes, ivbytes)
                     _dispather2.BeginInvoke(
                          Sub()
                              If srn = 0 Then
                                  If CheckBTimeLine.Checked Then
                                      usercontrolpretextbp.PreTextB.Text = ftime & "  " & clearstr
                                  Else
                                      usercontrolpretextbp.PreTextB.Text = clearstr
                                  End If
                                  usercontrolpretextbp.PreTextB.ScrollToCaret()
                                  usercontrolpretextbp.PreTextB.ScrollToCaret()
                              End If
                          End Sub)
                 End Sub)

        ' Joins the hub under usernamep, the same id the Chrome page gets, so the hub can route
        ' that page's results to this connection.
        myHub.Invoke("Join", usernamep)


        ' Leftover chromedriver processes are killed before a new driver starts.
        Dim pProcs As Process() = Process.GetProcessesByName("chromedriver")
        Dim pr2 As Process
        For Each pr2 In pProcs
            pr2.Kill()
        Next

        Try

            service = ChromeDriverService.CreateDefaultService()
            '''使用時のコマンドウィンドウ削除
            service.HideCommandPromptWindow = True

            ' Chrome opens off-screen at y = -2000 with a fixed size; the fake-UI media flag
            ' accepts the microphone permission prompt without user action.
            Dim garg1 As String = "--window-position=" & "0,-2000"
            Dim garg2 As String = "--window-size=" & 1015 & ",800"
            Dim co As ChromeOptions = New ChromeOptions
            co.AddArgument(garg1)
            co.AddArgument(garg2)
            co.AddArgument("--disable-infobars")
            co.AddArgument("--allow-running-insecure-content")
            co.AddArgument("--use-fake-ui-for-media-stream")

            webDriver = New ChromeDriver(service, co)

            ' ComBLang picks the Japanese or the English page; the query carries the id, IV, key,
            ' refresh interval and hub segment used above.
            If ComBLang.Text = "日本語" Then
                webDriver.Navigate().GoToUrl(My.Settings.ServiceUrl + "WebVoiceMain/" + irv + "/Default.aspx?id=" & usernamep & "&iv=" & ivdatap & "&ip=" & ip & "&it=" & it & "&ir=" & rrs)
            Else
                webDriver.Navigate.GoToUrl(My.Settings.ServiceUrl + "WebVoiceMain/" + irv + "/English.aspx?id=" & usernamep & "&iv=" & ivdatap & "&ip=" & ip & "&it=" & it & "&ir=" & rrs)
            End If

        Catch ex As Exception

            ' Any failure to start the driver or open the page is treated as a Chrome/driver
            ' version mismatch: timers stop, drivers are killed, and the updater is started.
            formwebp.TimerCount.Stop()
            formwebp.Timer1Rcog.Stop()

            MsgBox("ご利用のChromeのバージョンとchromedriverに不整合があります。" & vbCrLf & _
                   "更新が必要です。" & vbCrLf & _
                   "更新プログラムを起動します。", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")

            Dim pProcs2 As Process() = Process.GetProcessesByName("chromedriver")
            Dim pr3 As Process
            For Each pr3 In pProcs2
                pr3.Kill()
            Next

            Dim rkName As String = "Software\Microsoft\Office\Word\Addins\W-RepPro"
            Dim rk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
            rk = rk.OpenSubKey(rkName, False)
            If rk Is Nothing Then
                Exit Sub
            End If
            ' Insdir must end with a path separator, because the updater's file name is appended
            ' to it directly.
            Dim insDir As String = CType(rk.GetValue("Insdir"), String)

            Dim bProc As New Process()
            bProc.StartInfo.FileName = insDir & "GetChromeDriver.exe"
            bProc.StartInfo.Arguments = "W-RepPro"
            bProc.Start()

            BtnSRStart.Enabled = True
            BtnSRStop.Enabled = False
            BtnReset.Enabled = False
            ComBRefresh.Enabled = True
            PreTextBPlanes(False)

            ' The buttons are already idle here, so srstop returns at its guard; only the cursor
            ' and progress form are handled afterwards.
            srstop(0)
            Cursor.Current = System.Windows.Forms.Cursors.Default
            formmsgp.Close()
            Exit Sub

        End Try

        Cursor.Current = System.Windows.Forms.Cursors.Default
        formmsgp.Close()
        ' Playback starts only once the Chrome page is open, so audio isn't played before
        ' recognition can hear it.
        If CheckBPlayerSync.Checked = True Then
            usercontrolplayerp.playb()
        End If
        dt0 = DateTime.Now
        ts0 = New System.TimeSpan(0, 90, 0)
        formwebp.TimerCount.Start()

        ' Keeps this call alive, pumping the message queue, until timeflg becomes True; the click
        ' that started the session doesn't return until then.
        Do While True
            Application.DoEvents()
            If timeflg = True Then
                Exit Sub
            End If
        Loop

    End Sub

    Friend Sub BtnSRStop_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles BtnSRStop.Click
        On Error GoTo L0
        ' srstop ends the session first; the buttons go back to idle even if srstop failed.
        Call srstop(0)
        BtnSRStart.Enabled = True
        BtnSRStop.Enabled = False
        BtnReset.Enabled = False
        ComBRefresh.Enabled = True
        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Ends a session: stops the recognition timer, quits Chrome, kills drivers, moves any preview
    ''' text into the document, closes the preview pane and stops TimerCount.
    ''' </summary>
    Public Sub srstop(ByVal srn As Integer)
        On Error GoTo L0

        formwebp.Timer1Rcog.Stop()

        doc = Globals.ThisAddIn.Application.ActiveDocument
        Dim rng As Microsoft.Office.Interop.Word.Range = doc.Range

        ' A disabled Stop button means no session is running. Hiding the pane through
        ' PreTextBPlanes(False) fires its VisibleChanged handler, which calls srstop again; by
        ' then the buttons are idle, so that call returns here.
        If BtnSRStop.Enabled = False Then
            Exit Sub
        End If

        ' The progress form left from the start is closed before the "closing Chrome" form is
        ' shown.
        formmsgp.Close()
        formmsgp = New FormMsg
        formmsgp.LblMsg.Text = "Chromeを終了中です。そのまましばらくお待ちください。"
        formmsgp.Show()
        Call Wait(500)
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' If no driver exists yet, the error jumps to L0, which still closes the progress form.
        webDriver.Quit()

        Dim pProcs3 As Process() = Process.GetProcessesByName("chromedriver")
        Dim prr As Process
        For Each prr In pProcs3
            prr.Kill()
        Next

        If srn = 0 Then
            BtnSRStart.Enabled = True
            BtnSRStop.Enabled = False
            BtnReset.Enabled = False
            ' Interim text not yet confirmed is appended to the document so it isn't lost when the
            ' pane closes.
            If usercontrolpretextbp.PreTextB.Text.Length > 0 Then
                rng.Start = rng.End
                rng.Select()
                rng.Text = usercontrolpretextbp.PreTextB.Text
                usercontrolpretextbp.PreTextB.Text = ""
            End If
        End If

        Cursor.Current = System.Windows.Forms.Cursors.Default
        formmsgp.Close()
        PreTextBPlanes(False)
        formwebp.TimerCount.Stop()

        Exit Sub
L0:
        ' Closes the progress form so it doesn't stay on screen after a failure.
        formmsgp.Close()
    End Sub

    ''' <summary>
    ''' Builds length characters, each from four random bytes read as a UInt32 modulo 56; for
    ''' example 1000 mod 56 = 48, which selects "S".
    ''' </summary>
    Public Function GeneratePassword1(ByVal length As Integer) As String
        Dim result As String = ""
        Using cryptorandom As New RNGCryptoServiceProvider
            Dim buf(3) As Byte
            For i As Integer = 0 To length - 1
                cryptorandom.GetBytes(buf)
                Dim j As Integer = CInt(BitConverter.ToUInt32(buf, 0) Mod CUInt(passwordChars1.Length))
                result += passwordChars1(j)
            Next
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Works like GeneratePassword1 over 60 characters; for example 1000 mod 60 = 40, which selects
    ''' "F".
    ''' </summary>
    Public Function GeneratePassword2(ByVal length As Integer) As String
        Dim result As String = ""
        Using cryptorandom As New RNGCryptoServiceProvider
            Dim buf(3) As Byte
            For i As Integer = 0 To length - 1
                cryptorandom.GetBytes(buf)
                Dim j As Integer = CInt(BitConverter.ToUInt32(buf, 0) Mod CUInt(passwordChars2.Length))
                result += passwordChars2(j)
            Next
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Clears the preview and reloads the Chrome page; with no driver the error is ignored.
    ''' </summary>
    Private Sub BtnReset_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles BtnReset.Click

        usercontrolpretextbp.PreTextB.Text = ""
        Try
            webDriver.Navigate().Refresh()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' True builds a new preview control and pane on each call, docked at the top at 1.6 times the
    ''' text box height; False hides and disposes the pane.
    ''' </summary>
    Public Sub PreTextBPlanes(ByVal bl As Boolean) ''True:表示 False:非表示
        On Error GoTo L0

        If bl = True Then
            usercontrolpretextbp = New UserControlPreTextB
            taskPanePreTextB = Globals.ThisAddIn.CustomTaskPanes.Add(usercontrolpretextbp, "音声認識")
            taskPanePreTextB.DockPosition = Microsoft.Office.Core.MsoCTPDockPosition.msoCTPDockPositionTop
            taskPanePreTextB.Height = usercontrolpretextbp.PreTextB.Height * 1.6
            taskPanePreTextB.Visible = True
        Else
            taskPanePreTextB.Visible = False
            taskPanePreTextB.Dispose()
        End If
        Exit Sub
L0:
    End Sub

    Private WithEvents taskPanePreTextB As Microsoft.Office.Tools.CustomTaskPane
    ''' <summary>
    ''' Runs when the user closes the pane or code hides it: stops recognition, pauses playback and
    ''' frees the control and pane.
    ''' </summary>
    Private Sub taskPanePreTextB_VisibleChanged(sender As Object, e As EventArgs) Handles taskPanePreTextB.VisibleChanged
        On Error GoTo L0
        If taskPanePreTextB.Visible = False Then
            Call srstop(0)
            If usercontrolplayerp.bPlay = True Then
                usercontrolplayerp.play_pause()
            End If
            BtnSRStart.Enabled = True
            BtnSRStop.Enabled = False
            usercontrolpretextbp.Dispose()
            taskPanePreTextB.Dispose()
        End If
        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' True opens the recording-check pane; both opening and closing delete the last recording
    ''' file.
    ''' </summary>
    Public Sub RecCheckPlanes(ByVal bl As Boolean) ''True:表示 False:非表示
        On Error GoTo L0

        If bl = True Then
            usercontrolreccheckp = New UserControlRecCheck
            taskPaneRecCheck = Globals.ThisAddIn.CustomTaskPanes.Add(usercontrolreccheckp, "初期設定")
            taskPaneRecCheck.DockPosition = Microsoft.Office.Core.MsoCTPDockPosition.msoCTPDockPositionTop
            taskPaneRecCheck.Height = usercontrolreccheckp.GrpBRecCheck.Height * 3.4
            taskPaneRecCheck.Visible = True
            recfile = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\SolreZo\W-RepPro\" + "recvoice.wav"
            If File.Exists(recfile) Then
                On Error Resume Next
                File.Delete(recfile)
            End If
        Else
            usercontrolreccheckp.Dispose()
            taskPaneRecCheck.Visible = False
            taskPaneRecCheck.Dispose()

            ' An open sound handle from the check pane is closed and cleared.
            If (usercontrolreccheckp.hwnwav <> IntPtr.Zero) Then
                On Error Resume Next
                UserControlRecCheck.VWSoundClose(usercontrolreccheckp.hwnwav)
                usercontrolreccheckp.hwnwav = IntPtr.Zero
            End If

            If File.Exists(recfile) Then
                On Error Resume Next
                File.Delete(recfile)
            End If
        End If
        Exit Sub
L0:
    End Sub

    Private WithEvents taskPaneRecCheck As Microsoft.Office.Tools.CustomTaskPane
    ''' <summary>
    ''' Closing the pane by its own button also unchecks the ribbon toggle and deletes the
    ''' recording.
    ''' </summary>
    Private Sub taskPaneRecCheck_VisibleChanged(sender As Object, e As EventArgs) Handles taskPaneRecCheck.VisibleChanged
        On Error GoTo L0
        If taskPaneRecCheck.Visible = False Then
            usercontrolreccheckp.Dispose()
            taskPaneRecCheck.Dispose()
            ToggleBtnInitSet.Checked = False
            If File.Exists(recfile) Then
                On Error Resume Next
                File.Delete(recfile)
            End If
        End If
        Exit Sub
L0:
    End Sub

    Private Sub BtnKutoTen_Click(ByVal sender As Object,
                             ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) _
            Handles BtnKutoTen.Click

        Call kutoten()

    End Sub

    ''' <summary>
    ''' Runs the network, server-licence and registry checks, then kutotenmain.
    ''' </summary>
    Private Sub kutoten()
        If Not NetworkInterface.GetIsNetworkAvailable Then
            MsgBox("ネットワークに接続されていません。" & vbCrLf & _
                    "本ソフトを実行するには、ネット接続が必要です。", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
            Exit Sub
        End If

        Dim chk5 As Boolean = WebLicense()
        If chk5 = False Then
            Exit Sub
        End If

        Dim chk4 As Integer
        chk4 = lisencecheck() 'v3.0
        If chk4 <> 1 Then
            ng_msg("インストールしてし直してください。", "", "")
            Exit Sub
        End If

        Call kutotenmain()
    End Sub

    ''' <summary>
    ''' The part of kutoten behind its licence checks.
    ''' </summary>
    Friend Sub kutotenmain()

        ' Rebuilds the punctuation of the whole document from the morphemes the MeCab parser
        ' returns, then offers to undo.
        doc = Globals.ThisAddIn.Application.ActiveDocument
        Dim rng As Microsoft.Office.Interop.Word.Range = doc.Range
        Dim textMae As String
        Dim textAto As String
        Dim text2A As String = ""
        Dim text2B As String = ""
        Dim tstart As Integer
        Dim tend As Integer
        ' Copies the whole document to the clipboard as the undo copy; the restore later pastes
        ' it, so the clipboard must not change before the prompt is answered.
        rng.Copy()
        Dim clipdatastr As String = rng.Text

        ' A document holding only its final paragraph mark has nothing to punctuate.
        If clipdatastr.Length = 1 And (clipdatastr = vbCr Or clipdatastr = vbLf Or clipdatastr = vbCrLf) Then
            MsgBox("テキストが入力されていません", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
            Exit Sub
        End If

        textMae = clipdatastr
        text2A = ""
        text2B = ""
        text2A = clipdatastr
        ' CRLF, then CR, become LF, and each LF becomes ☆, so paragraph breaks pass through
        ' parsing as plain characters; "A\r\nB\r" becomes "A☆B☆".
        text2A = text2A.Replace(vbNewLine, vbLf)
        text2A = text2A.Replace(vbCr, vbLf)
        text2A = text2A.Replace(vbLf, "☆")
        Dim parsetext As String = String.Empty
        ' reoA gets the same edits as text2B, with type3 in place of the word unless type3 is "*".
        Dim reoA As String = String.Empty
        Dim mecabhin As New MeCab

        Try

            ' Existing 、 and 。 are removed so that all punctuation is rebuilt from scratch.
            text2A = text2A.Replace("、", "")
            text2A = text2A.Replace("。", "")

            ' Parser lines have the form "surface TAB part-of-speech,subclass,...". After LF
            ' becomes CRLF and the text is split on CR, each element but the first starts with LF,
            ' which TrimStart removes later.
            parsetext = mecabhin.Parse(text2A).Replace(vbLf, vbCrLf).TrimEnd
            Dim parts1 As String() = parsetext.Split(vbCr)

            Dim a1 As String = String.Empty
            Dim a2 As String = String.Empty
            Dim a3 As String = String.Empty
            Dim a4 As String = String.Empty

            Dim hantei2 As Integer = 0
            Dim hantei3 As Integer = 0
            Dim hantei4 As Integer = 0

            ' Stops one element early, skipping the parser's closing EOS line.
            For i As Integer = 0 To parts1.Length - 2

                ' parts2 holds the comma fields; its first field, "surface TAB part-of-speech", is
                ' split on the tab into parts3.
                Dim parts2 As String() = parts1(i).Split(",")
                Dim parts3 As String() = parts2(0).Split(ControlChars.Tab)

                Dim word As String
                Dim type1 As String
                Dim type2 As String
                Dim type3 As String

                ''レイアウトは品詞>品詞細分類1>品詞細分類2
                ''2014年 品詞>品詞細分類1>品詞細分類2>品詞細分類3>活用形>活用形>原形>読み>発音 ''活用形は除外の模様

                If parts3.Length = 2 Then ''品詞,品詞細分類(maybe)
                    ' type3 is the second-to-last feature field; it is compared below with
                    ' katakana such as "クダサイ" and is "*" when empty; lines without a tab leave
                    ' every type empty.
                    word = parts3(0).TrimStart()
                    type1 = parts3(1)
                    type2 = parts2(1)
                    type3 = parts2(parts2.Length - 2) ''原形
                Else
                    word = parts3(0).TrimStart()
                    type1 = ""
                    type2 = ""
                    type3 = ""
                End If

                ' Empty surfaces are skipped entirely, leaving the flags and the previous-token
                ' fields a1 to a4 unchanged.
                If word.Length <> 0 Then

                    ' This chain appends the word. Its branches depend on hantei3 (previous token
                    ' was 助動詞) and hantei4 (previous token was 助詞), and some add line breaks
                    ' around the word.
                    If (type1 = "記号" And type2 = "句点") Or (type1 = "記号" And type2 = "読点") Then
                        If hantei2 = 0 Then
                            text2B = text2B + vbCrLf
                            reoA = reoA + vbCrLf
                        End If
                    ElseIf type1 = "フィラー" Or type1 = "感動詞" Then
                        text2B = text2B + vbCrLf + word + vbCrLf
                        If type3 = "*" Then
                            reoA = reoA + vbCrLf + word + vbCrLf
                        Else
                            reoA = reoA + vbCrLf + type3 + vbCrLf
                        End If
                    ElseIf hantei3 = 1 And _
                        type1 <> "助詞" And _
                        hantei3 = 1 And _
                        type1 <> "助動詞" And _
                        hantei3 = 1 And _
                        type1 <> "名詞" Then
                        text2B = text2B + vbCrLf + word
                        If type3 = "*" Then
                            reoA = reoA + vbCrLf + word
                        Else
                            reoA = reoA + vbCrLf + type3
                        End If
                    ElseIf hantei3 = 1 And _
                            type1 = "助動詞" And _
                            word = "ます" Then
                        text2B = text2B + word + vbCrLf
                        If type3 = "*" Then
                            reoA = reoA + word + vbCrLf
                        Else
                            reoA = reoA + type3 + vbCrLf
                        End If
                    ElseIf hantei3 = 1 And _
                            type1 = "助詞" And _
                            type2 = "接続助詞" Then
                        text2B = text2B + word + vbCrLf
                        If type3 = "*" Then
                            reoA = reoA + word + vbCrLf
                        Else
                            reoA = reoA + type3 + vbCrLf
                        End If
                    ElseIf hantei3 = 1 And _
                        type1 = "助詞" And _
                        type2 <> "連体化" And _
                        type2 <> "係助詞" And _
                        type2 <> "格助詞" And _
                        type2 <> "並立助詞" And _
                        type2 <> "接続助詞" And _
                        type2 <> "終助詞" Or _
                        hantei3 = 1 And _
                        type1 = "助動詞" Then
                        text2B = text2B + word
                        If type3 = "*" Then
                            reoA = reoA + word
                        Else
                            reoA = reoA + type3
                        End If
                    ElseIf hantei4 = 0 And _
                            type1 = "助詞" And _
                            type2 = "格助詞" Then
                        text2B = text2B + word + vbCrLf
                        If type3 = "*" Then
                            reoA = reoA + word + vbCrLf
                        Else
                            reoA = reoA + type3 + vbCrLf
                        End If
                    ElseIf hantei4 = 0 And _
                        type1 = "助詞" And _
                        type2 = "並立助詞" Then
                        text2B = text2B + word + vbCrLf
                        If type3 = "*" Then
                            reoA = reoA + word + vbCrLf
                        Else
                            reoA = reoA + type3 + vbCrLf
                        End If
                    ElseIf hantei4 = 0 And _
                            type1 = "助詞" And _
                            type2 = "接続助詞" Then
                        text2B = text2B + word + vbCrLf
                        If type3 = "*" Then
                            reoA = reoA + word + vbCrLf
                        Else
                            reoA = reoA + type3 + vbCrLf
                        End If
                    ElseIf hantei4 = 0 And _
                           type1 = "助詞" And _
                           type2 = "終助詞" Then
                        text2B = text2B + word + vbCrLf
                        If type3 = "*" Then
                            reoA = reoA + word + vbCrLf
                        Else
                            reoA = reoA + type3 + vbCrLf
                        End If
                    ElseIf hantei4 = 0 And _
                            type1 = "助詞" And _
                            type2 = "係助詞" Then
                        text2B = text2B + word + vbCrLf
                        If type3 = "*" Then
                            reoA = reoA + word + vbCrLf
                        Else
                            reoA = reoA + type3 + vbCrLf
                        End If
                    ElseIf hantei3 = 0 And _
                            hantei4 = 1 And _
                            type1 = "助詞" And _
                            type2 = "連体化" Then
                        text2B = text2B.TrimEnd
                        text2B = text2B + word + vbCrLf
                        reoA = reoA.TrimEnd
                        If type3 = "*" Then
                            reoA = reoA + word + vbCrLf
                        Else
                            reoA = reoA + type3 + vbCrLf
                        End If
                    ElseIf type1 = "接続詞" Then
                        text2B = text2B + vbCrLf + word
                        If type3 = "*" Then
                            reoA = reoA + vbCrLf + word
                        Else
                            reoA = reoA + vbCrLf + type3
                        End If
                    ElseIf type1 = "連体詞" Then
                        text2B = text2B + vbCrLf + word
                        If type3 = "*" Then
                            reoA = reoA + vbCrLf + word
                        Else
                            reoA = reoA + vbCrLf + type3
                        End If
                    Else
                        text2B = text2B + word
                        If type3 = "*" Then
                            reoA = reoA + word
                        Else
                            reoA = reoA + type3
                        End If
                    End If

                    ' Every CR and LF is stripped after each token, so breaks added by the chain
                    ' above never reach the output; only ☆ keeps the original breaks.
                    text2B = text2B.Replace(vbCrLf, "")
                    reoA = reoA.Replace(vbCrLf, "")
                    text2B = text2B.Replace(vbCr, "")
                    reoA = reoA.Replace(vbCr, "")
                    text2B = text2B.Replace(vbLf, "")
                    reoA = reoA.Replace(vbLf, "")

                    ' Fillers, interjections, 係助詞 and conjunctions get a 、 after them; "今日" then
                    ' "は" gives "今日は、".
                    If type1 = "フィラー" Then
                        text2B = text2B + "、"
                        reoA = reoA + "、"
                    End If
                    If type1 = "感動詞" Then
                        text2B = text2B + "、"
                        reoA = reoA + "、"
                    End If
                    If type2 = "係助詞" Then
                        text2B = text2B + "、"
                        reoA = reoA + "、"
                    End If
                    If type1 = "接続詞" Then
                        text2B = text2B + "、"
                        reoA = reoA + "、"
                    End If

                    ' Keeps the index of the character before the current word at zero or more for
                    ' the rules below, which read and cut at that position.
                    If (text2B.Length - 1 - word.Length) >= 0 AndAlso (reoA.Length - 1 - word.Length) >= 0 AndAlso (reoA.Length - 1 - type3.Length) >= 0 Then

                        ' 接続助詞 gets a following 、; "降った" then "ので" gives "降ったので、". A 。 right
                        ' before the word is removed first.
                        If type1 = "助詞" And type2 = "接続助詞" Then
                            If text2B.Substring(text2B.Length - word.Length - 1, 1) <> "。" Then
                                text2B = text2B.Substring(0, text2B.Length - word.Length) + word + "、"
                                If type3 = "*" Then
                                    reoA = reoA.Substring(0, reoA.Length - word.Length) + word + "、"
                                Else
                                    reoA = reoA.Substring(0, reoA.Length - word.Length) + type3 + "、"
                                End If
                            Else
                                text2B = text2B.Substring(0, text2B.Length - 1 - word.Length) + word + "、"
                                If type3 = "*" Then
                                    reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + word + "、"
                                Else
                                    reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + type3 + "、"
                                End If
                            End If
                        End If


                        ' Before a 連体詞, an existing 、 or 。 is kept, and anything else gets a 。
                        ' inserted; "…降った" then "この" gives "…降った。この".
                        If type1 = "連体詞" Then
                            If (text2B.Length - 1 - word.Length) > 1 Then
                                If text2B.Substring(text2B.Length - 1 - word.Length, 1) = "、" Then
                                    text2B = text2B.Substring(0, text2B.Length - 1 - word.Length) + "、" + word
                                    If type3 = "*" Then
                                        reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + "、" + word
                                    Else
                                        reoA = reoA.Substring(0, reoA.Length - 1 - type3.Length) + "、" + type3
                                    End If
                                ElseIf text2B.Substring(text2B.Length - 1 - word.Length, 1) = "。" Then
                                    text2B = text2B.Substring(0, text2B.Length - 1 - word.Length) + "。" + word
                                    If type3 = "*" Then
                                        reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + "。" + word
                                    Else
                                        reoA = reoA.Substring(0, reoA.Length - 1 - type3.Length) + "。" + type3
                                    End If
                                Else
                                    text2B = text2B.Substring(0, text2B.Length - word.Length) + "。" + word
                                    If type3 = "*" Then
                                        reoA = reoA.Substring(0, reoA.Length - word.Length) + "。" + word
                                    Else
                                        reoA = reoA.Substring(0, reoA.Length - type3.Length) + "。" + type3
                                    End If
                                End If
                            End If
                        End If


                        ' IndexOf > 0 matches only when 終助詞 appears after the start of a compound
                        ' subclass name; an exact 終助詞 is handled by the next block.
                        If type2.IndexOf("終助詞") > 0 Then
                            If (text2B.Length - 1 - word.Length) > 1 Then
                                If text2B.Substring(text2B.Length - 1 - word.Length, 1) = "、" Or _
                                    text2B.Substring(text2B.Length - 1 - word.Length, 1) = "。" Then
                                    text2B = text2B.Substring(0, text2B.Length - 1 - word.Length) + word + "。"
                                    If type3 = "*" Then
                                        reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + word + "。"
                                    Else
                                        reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + type3 + "。"
                                    End If
                                Else
                                    text2B = text2B + "。"
                                    reoA = reoA + "。"
                                End If
                            End If
                        End If

                        ' Sentence-final particles move any 、 or 。 before them to after them;
                        ' "です。" then "ね" gives "ですね。".
                        If type2 = "終助詞" Then
                            If text2B.Substring(text2B.Length - 1 - word.Length, 1) = "、" Or _
                                text2B.Substring(text2B.Length - 1 - word.Length, 1) = "。" Then
                                text2B = text2B.Substring(0, text2B.Length - 1 - word.Length) + word + "。"
                                If type3 = "*" Then
                                    reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + word + "。"
                                Else
                                    reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + type3 + "。"
                                End If
                            Else
                                text2B = text2B + "。"
                                reoA = reoA + "。"
                            End If
                        End If


                        ' A pronoun gets a 、 inserted before it unless the previous token was a
                        ' verb or an 自立 word, or punctuation is already there.
                        If type2 = "代名詞" And a2 <> "動詞" And a3 <> "自立" _
                            AndAlso (text2B.Length - 1 - word.Length) > 1 _
                            AndAlso (text2B.Substring(text2B.Length - 1 - word.Length, 1) <> "、" _
                            And text2B.Substring(text2B.Length - 1 - word.Length, 1) <> "。") Then
                            text2B = text2B.Substring(0, text2B.Length - word.Length) + "、" + word
                            If type3 = "*" Then
                                reoA = reoA.Substring(0, reoA.Length - word.Length) + "、" + word
                            Else
                                reoA = reoA.Substring(0, reoA.Length - type3.Length) + "、" + type3
                            End If
                        End If


                        ' Punctuation between two 助動詞 tokens is removed so that auxiliary chains
                        ' stay joined.
                        If type1 = "助動詞" And _
                            a2 = "助動詞" _
                            AndAlso (text2B.Length - 1 - word.Length) > 1 _
                            AndAlso (text2B.Substring(text2B.Length - 1 - word.Length, 1) = "、" _
                            Or text2B.Substring(text2B.Length - 1 - word.Length, 1) = "。") Then
                            text2B = text2B.Substring(0, text2B.Length - 1 - word.Length) + word
                            If type3 = "*" Then
                                reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + word
                            Else
                                reoA = reoA.Substring(0, reoA.Length - 1 - type3.Length) + type3
                            End If
                        End If


                        ' 格助詞 after an auxiliary or a particle drops any 、 or 。 in front of it.
                        If (type1 = "助詞" And _
                            type2 = "格助詞" And _
                            a2 = "助動詞" Or _
                            type1 = "助詞" And _
                            type2 = "格助詞" And _
                            a2 = "助詞") _
                            AndAlso (text2B.Length - 1 - word.Length) > 1 _
                            AndAlso (text2B.Substring(text2B.Length - 1 - word.Length, 1) = "、" _
                            Or text2B.Substring(text2B.Length - 1 - word.Length, 1) = "。") Then
                            text2B = text2B.Substring(0, text2B.Length - 1 - word.Length) + word
                            If type3 = "*" Then
                                reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + word
                            Else
                                reoA = reoA.Substring(0, reoA.Length - 1 - type3.Length) + type3
                            End If
                        End If

                        ' The offset of 2 allows for the 、 appended after this 係助詞 above;
                        ' punctuation before the word is removed and the trailing 、 kept.
                        If type1 = "助詞" And _
                            type2 = "係助詞" And _
                            a2 = "助詞" _
                            AndAlso (text2B.Length - 2 - word.Length) > 1 _
                            AndAlso (text2B.Substring(text2B.Length - 2 - word.Length, 1) = "、" _
                            Or text2B.Substring(text2B.Length - 2 - word.Length, 1) = "。") Then
                            text2B = text2B.Substring(0, text2B.Length - 2 - word.Length) + word + "、"
                            If type3 = "*" Then
                                reoA = reoA.Substring(0, reoA.Length - 2 - word.Length) + word + "、"
                            Else
                                reoA = reoA.Substring(0, reoA.Length - 2 - type3.Length) + type3 + "、"
                            End If
                        End If

                        ' A noun (not 非自立, 形容動詞語幹 or 代名詞) after a 自立 verb gets a 、 before it
                        ' unless punctuation is already there.
                        If type1 = "名詞" And _
                            type2 <> "非自立" And _
                            type2 <> "形容動詞語幹" And _
                            type2 <> "代名詞" And _
                            a2 = "動詞" And _
                            a3 = "自立" _
                            AndAlso (text2B.Length - 1 - word.Length) > 1 Then
                            If text2B.Substring(text2B.Length - 1 - word.Length, 1) <> "、" And _
                                text2B.Substring(text2B.Length - 1 - word.Length, 1) <> "。" Then
                                text2B = text2B.Substring(0, text2B.Length - word.Length) + "、" + word
                                If type3 = "*" Then
                                    reoA = reoA.Substring(0, reoA.Length - word.Length) + "、" + word
                                Else
                                    reoA = reoA.Substring(0, reoA.Length - type3.Length) + "、" + type3
                                End If
                            Else
                                text2B = text2B.Substring(0, text2B.Length - word.Length) + word
                                If type3 = "*" Then
                                    reoA = reoA.Substring(0, reoA.Length - word.Length) + word
                                Else
                                    reoA = reoA.Substring(0, reoA.Length - type3.Length) + type3
                                End If
                            End If
                        End If

                        ' A noun after a 非自立 noun gets a 、 before it unless one is already there.
                        If type1 = "名詞" And _
                            a2 = "名詞" And _
                            a3 = "非自立" _
                            AndAlso (text2B.Length - 1 - word.Length) > 1 _
                            AndAlso (text2B.Substring(text2B.Length - 1 - word.Length, 1) <> "、" _
                            And text2B.Substring(text2B.Length - 1 - word.Length, 1) <> "。") Then
                            text2B = text2B.Substring(0, text2B.Length - word.Length) + "、" + word
                            If type3 = "*" Then
                                reoA = reoA.Substring(0, reoA.Length - word.Length) + "、" + word
                            Else
                                reoA = reoA.Substring(0, reoA.Length - type3.Length) + "、" + type3
                            End If
                        End If

                        ' A noun starting with the small "ぁ" after a conjunction loses the
                        ' character before it, the 、 added after the conjunction.
                        If type1 = "名詞" And word.Substring(0, 1) = "ぁ" And _
                            a2 = "接続詞" Then
                            text2B = text2B.Substring(0, text2B.Length - 1 - word.Length) + word
                            If type3 = "*" Then
                                reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + word
                            Else
                                reoA = reoA.Substring(0, reoA.Length - 1 - type3.Length) + type3
                            End If

                        End If

                        ' An adjective (not 非自立) after a 自立 verb gets a 、 before it unless
                        ' punctuation is already there.
                        If type1 = "形容詞" And _
                            type2 <> "非自立" And _
                            a2 = "動詞" And _
                            a3 = "自立" _
                            AndAlso (text2B.Length - 1 - word.Length) > 1 _
                            AndAlso (text2B.Substring(text2B.Length - 1 - word.Length, 1) <> "、" _
                            And text2B.Substring(text2B.Length - 1 - word.Length, 1) <> "。") Then
                            text2B = text2B.Substring(0, text2B.Length - word.Length) + "、" + word
                            If type3 = "*" Then
                                reoA = reoA.Substring(0, reoA.Length - word.Length) + "、" + word
                            Else
                                reoA = reoA.Substring(0, reoA.Length - type3.Length) + "、" + type3
                            End If
                        End If

                        ' A noun after a 自立 verb has any 、 or 。 right before it removed.
                        If type1 = "名詞" And _
                            a2 = "動詞" And _
                            a3 = "自立" _
                            AndAlso (text2B.Length - 1 - word.Length) > 1 _
                            AndAlso (text2B.Substring(text2B.Length - 1 - word.Length, 1) = "、" _
                            Or text2B.Substring(text2B.Length - 1 - word.Length, 1) = "。") Then
                            text2B = text2B.Substring(0, text2B.Length - 1 - word.Length) + word
                            If type3 = "*" Then
                                reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + word
                            Else
                                reoA = reoA.Substring(0, reoA.Length - 1 - type3.Length) + type3
                            End If
                        End If

                        ' 副詞可能 nouns get a 、 before them unless the previous subclass is 連体化 or
                        ' punctuation is already there.
                        If type1 = "名詞" And _
                            type2 = "副詞可能" And _
                            a3 <> "連体化" _
                            AndAlso (text2B.Length - 1 - word.Length) > 1 _
                            AndAlso (text2B.Substring(text2B.Length - 1 - word.Length, 1) <> "、" _
                            And text2B.Substring(text2B.Length - 1 - word.Length, 1) <> "。") Then
                            text2B = text2B.Substring(0, text2B.Length - word.Length) + "、" + word
                            If type3 = "*" Then
                                reoA = reoA.Substring(0, reoA.Length - word.Length) + "、" + word
                            Else
                                reoA = reoA.Substring(0, reoA.Length - type3.Length) + "、" + type3
                            End If
                        End If

                        ' A noun (not 非自立) after a 接尾 token gets a 、 inserted before it.
                        If type1 = "名詞" And _
                            type2 <> "非自立" And _
                            a3 = "接尾" Then
                            text2B = text2B.Substring(0, text2B.Length - word.Length) + "、" + word
                            If type3 = "*" Then
                                reoA = reoA.Substring(0, reoA.Length - word.Length) + "、" + word
                            Else
                                reoA = reoA.Substring(0, reoA.Length - type3.Length) + "、" + type3
                            End If
                        End If

                        ' A verb loses a 、 directly before it unless the previous subclass is
                        ' 接続助詞; with the rule at 1492, "勉強、" then "し" becomes "勉強し".
                        If type1 = "動詞" And _
                            a3 <> "接続助詞" AndAlso text2B.Substring(text2B.Length - 1 - word.Length, 1) = "、" Then
                            text2B = text2B.Substring(0, text2B.Length - 1 - word.Length) + word
                            If type3 = "*" Then
                                reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + word
                            Else
                                reoA = reoA.Substring(0, reoA.Length - 1 - type3.Length) + type3
                            End If
                        End If

                        If type1 = "動詞" And _
                            a2 = "助詞" And _
                            a3 = "接続助詞" AndAlso text2B.Substring(text2B.Length - 1 - word.Length, 1) = "、" Then
                            text2B = text2B.Substring(0, text2B.Length - 1 - word.Length) + word
                            If type3 = "*" Then
                                reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + word
                            Else
                                reoA = reoA.Substring(0, reoA.Length - 1 - type3.Length) + type3
                            End If
                        End If

                        ' 接尾 nouns join the preceding word: a 、 right before them is removed.
                        If type1 = "名詞" And type2 = "接尾" Then
                            If text2B.Substring(text2B.Length - 1 - word.Length, 1) = "、" Then
                                text2B = text2B.Substring(0, text2B.Length - 1 - word.Length) + word
                                If type3 = "*" Then
                                    reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + word
                                Else
                                    reoA = reoA.Substring(0, reoA.Length - 1 - type3.Length) + type3
                                End If
                            Else
                                text2B = text2B.Substring(0, text2B.Length - word.Length) + word
                                If type3 = "*" Then
                                    reoA = reoA.Substring(0, reoA.Length - word.Length) + word
                                Else
                                    reoA = reoA.Substring(0, reoA.Length - type3.Length) + type3
                                End If
                            End If
                        End If

                        ' After a サ変接続 token, a following サ変接続 word, auxiliary, symbol or particle
                        ' loses the 、 that 1492 put between them.
                        If a3 = "サ変接続" And _
                            type2 = "サ変接続" AndAlso text2B.Substring(text2B.Length - 1 - word.Length, 1) = "、" Then
                            text2B = text2B.Substring(0, text2B.Length - 1 - word.Length) + word
                            If type3 = "*" Then
                                reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + word
                            Else
                                reoA = reoA.Substring(0, reoA.Length - 1 - type3.Length) + type3
                            End If
                        End If
                        If a3 = "サ変接続" And _
                            type1 = "助動詞" AndAlso text2B.Substring(text2B.Length - 1 - word.Length, 1) = "、" Then
                            text2B = text2B.Substring(0, text2B.Length - 1 - word.Length) + word
                            If type3 = "*" Then
                                reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + word
                            Else
                                reoA = reoA.Substring(0, reoA.Length - 1 - type3.Length) + type3
                            End If
                        End If
                        If a3 = "サ変接続" And _
                            type1 = "記号" AndAlso text2B.Substring(text2B.Length - 1 - word.Length, 1) = "、" Then
                            text2B = text2B.Substring(0, text2B.Length - 1 - word.Length) + word
                            If type3 = "*" Then
                                reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + word
                            Else
                                reoA = reoA.Substring(0, reoA.Length - 1 - type3.Length) + type3
                            End If
                        End If
                        If a3 = "サ変接続" And _
                            type1 = "助詞" Then
                            ' 係助詞 has its own 、 appended already, so the character before the word
                            ' sits two places back.
                            If type2 = "係助詞" Then
                                If text2B.Substring(text2B.Length - 2 - word.Length, 1) = "、" Then
                                    text2B = text2B.Substring(0, text2B.Length - 2 - word.Length) + word + "、"
                                    If type3 = "*" Then
                                        reoA = reoA.Substring(0, reoA.Length - 2 - word.Length) + word + "、"
                                    Else
                                        reoA = reoA.Substring(0, reoA.Length - 2 - type3.Length) + type3 + "、"
                                    End If
                                End If
                            Else
                                If text2B.Substring(text2B.Length - 1 - word.Length, 1) = "、" Then
                                    text2B = text2B.Substring(0, text2B.Length - 1 - word.Length) + word
                                    If type3 = "*" Then
                                        reoA = reoA.Substring(0, reoA.Length - 1 - word.Length) + word
                                    Else
                                        reoA = reoA.Substring(0, reoA.Length - 1 - type3.Length) + type3
                                    End If
                                End If
                            End If
                        End If

                        ' Fixed endings: "で"+"ある" and "まし"+"た" close the sentence with 。, and
                        ' "で"+"あり" gets a 、.
                        If a1 = "で" _
                            And word = "ある" _
                            And type1 = "助動詞" And a2 = "助動詞" Then
                            text2B = text2B + "。"
                            reoA = reoA + "。"
                        End If
                        If a1 = "で" _
                            And word = "あり" _
                            And type1 = "助動詞" And a2 = "助動詞" Then
                            text2B = text2B + "、"
                            reoA = reoA + "、"
                        End If
                        If a1 = "まし" _
                            And word = "た" _
                            And type1 = "助動詞" And a2 = "助動詞" Then
                            text2B = text2B + "。"
                            reoA = reoA + "。"
                        End If

                        ' The auxiliaries です, ます and たい, and tokens read as クダサイ, end the sentence
                        ' with 。.
                        If word = "です" Then
                            If type1 = "助動詞" Then
                                text2B = text2B + "。"
                                reoA = reoA + "。"
                            End If
                        End If

                        If word = "ます" Then
                            If type1 = "助動詞" Then
                                text2B = text2B + "。"
                                reoA = reoA + "。"
                            End If
                        End If

                        If word = "たい" Then
                            If type1 = "助動詞" Then
                                text2B = text2B + "。"
                                reoA = reoA + "。"
                            End If
                        End If
                        If type3 = "クダサイ" Then
                            text2B = text2B + "。"
                            reoA = reoA + "。"
                        End If

                        ' Every サ変接続 noun gets a trailing 、; the サ変接続 rules above remove it when
                        ' the next token continues the word.
                        If type1 = "名詞" And type2 = "サ変接続" Then
                            text2B = text2B + "、"
                            If type3 = "*" Then
                                reoA = reoA + "、"
                            Else
                                reoA = reoA + "、"
                            End If
                        End If

                        ' Flags for the next token: hantei3 and hantei4 record whether this token
                        ' was 助動詞 or 助詞, and a1 to a4 keep its word and features.
                        If word = "" And type3 = "" Then
                            hantei2 = 1
                        Else
                            hantei2 = 0
                        End If

                        If type1 = "助動詞" Then
                            hantei3 = 1
                        Else
                            hantei3 = 0
                        End If

                        If type1 = "助詞" Then
                            hantei4 = 1
                        Else
                            hantei4 = 0
                        End If

                        a1 = word
                        a2 = type1
                        a3 = type2
                        a4 = type3
                    End If
                End If
            Next
        Finally
            ' The parser is disposed even when the loop throws; the exception still leaves this
            ' method.
            If mecabhin IsNot Nothing Then
                mecabhin.Dispose()
            End If
        End Try
        ' Final clean-up: double commas collapse, ☆ turns back into line breaks, and 、 or 。 at the
        ' start of a line are dropped; "A、☆、B" becomes "A、" + CRLF + "B".
        text2B = text2B.Replace("、、", "、")
        text2B = text2B.Replace("☆", vbCrLf)
        text2B = text2B.Replace(vbCrLf & "、", vbCrLf)
        text2B = text2B.Replace(vbCrLf & "。", vbCrLf)

        ' The whole document is replaced by the rebuilt text.
        doc.Range().Delete()

        rng.Text = text2B
        ' Trims the last character of the new text, the break that came from the ☆ standing for
        ' the document's closing paragraph mark.
        tstart = rng.Text.Length
        rng.Start = tstart - 1
        rng.End = tstart
        rng.Select()
        rng.Delete()
        Call Wait(500)

        Dim doc2 As Microsoft.Office.Interop.Word.Range = doc.Range()
        textAto = doc2.Text

        ' Unchanged text only gets a message; otherwise the undo prompt pastes back the clipboard
        ' copy made at the start and trims the trailing break again.
        If textAto = textMae Then
            MsgBox("付与する句読点はありませんでした。", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
        Else
            tend = MsgBox("元に戻しますか?", vbYesNo + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
            If tend = vbYes Then
                doc.Range().Delete()
                rng.Paste()
                tend = rng.Text.Length
                rng.Start = tend - 1
                rng.End = tend
                rng.Select()
                rng.Delete()
            End If
        End If

        ' Leaves the caret at the start of the document.
        rng.Start = 0
        rng.End = 0
        rng.Select()

    End Sub

    Private Sub BtnRemoveCR_Click(ByVal sender As Object,
                             ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) _
            Handles BtnRemoveCR.Click

        Call removecr()

    End Sub

    Private Sub removecr()

        On Error GoTo L9

        ' removecr checks only the server and registry licences before removecrmain; it has no
        ' separate network check.
        Dim chk5 As Boolean = WebLicense()
        If chk5 = False Then
            Exit Sub
        End If

        Dim chk4 As Integer
        chk4 = lisencecheck() 'v3.0
        If chk4 <> 1 Then
            ng_srstart("インストールしてし直してください。")
            Exit Sub
        End If

        Call removecrmain()

        Exit Sub
L9:
    End Sub

    ''' <summary>
    ''' The part of removecr behind its licence checks.
    ''' </summary>
    Friend Sub removecrmain()
        On Error GoTo L9

        ' Removes CR, then LF, then CRLF across the document except its closing paragraph mark,
        ' then offers to undo.
        doc = Globals.ThisAddIn.Application.ActiveDocument
        Dim rng As Microsoft.Office.Interop.Word.Range = doc.Range
        Dim ReplaceStr As String
        Dim AfterStr As String = ""
        Dim repsum As Integer
        rng.Copy()
        Dim clipdatastr As String = rng.Text

        If clipdatastr.Length = 1 And (clipdatastr = vbCr Or clipdatastr = vbLf Or clipdatastr = vbCrLf) Then
            MsgBox("テキストが入力されていません", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
            Exit Sub
        End If

        ''改行（vbCr-返車)
        ReplaceStr = vbCr
        AfterStr = ""
        rng.Start = 0
        ' Ending one character early leaves the document's final paragraph mark out of the search.
        rng.End = clipdatastr.Length - 1
        rng.Find.Replacement.Text = AfterStr
        rng.Find.ClearFormatting()
        repsum = 0
        ' Each Execute replaces one match; on success the range becomes the replaced spot, which
        ' the empty replacement collapses, so the next search goes on forward from there.
        Do While rng.Find.Execute(FindText:=ReplaceStr,
                                  MatchCase:=True,
                                  Replace:=Microsoft.Office.Interop.Word.WdReplace.wdReplaceOne)
            ' repsum becomes 1 after any replacement, which chooses between the "nothing found"
            ' message and the undo prompt.
            repsum = 1
            rng.Select()
            rng.Start = rng.Start + AfterStr.Length
            rng.Find.ClearFormatting()
            ' With an empty replacement Start equals End after each hit; the loop leaves early
            ' only if the range stays uncollapsed.
            If rng.Start <> rng.End Then
                Exit Do
            End If
        Loop

        ''改行(vbLf)
        ReplaceStr = vbLf
        rng.Find.ClearFormatting()
        Do While rng.Find.Execute(FindText:=ReplaceStr,
                                  MatchCase:=True,
                                  Replace:=Microsoft.Office.Interop.Word.WdReplace.wdReplaceOne)
            repsum = 1
            rng.Select()
            rng.Start = rng.Start + AfterStr.Length
            rng.Find.ClearFormatting()
            If rng.Start <> rng.End Then
                Exit Do
            End If
        Loop

        ''改行(vbCrLf)
        ReplaceStr = vbCrLf
        rng.Find.ClearFormatting()
        Do While rng.Find.Execute(FindText:=ReplaceStr,
                                  MatchCase:=True,
                                  Replace:=Microsoft.Office.Interop.Word.WdReplace.wdReplaceOne)
            repsum = 1
            rng.Select()
            rng.Start = rng.Start + AfterStr.Length
            rng.Find.ClearFormatting()
            If rng.Start <> rng.End Then
                Exit Do
            End If
        Loop

        ' Pauses half a second while pumping messages so Word can redraw before the prompt.
        Call Wait(500)
        If repsum = 0 Then
            MsgBox("除去する改行は見付かりませんでした。", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
        Else
            Dim doend As Integer
            Dim dopoint As Integer
            doend = MsgBox("元に戻しますか?", vbYesNo + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
            ' Undo pastes the clipboard copy made by rng.Copy and trims the extra final character,
            ' as kutotenmain does.
            If doend = vbYes Then
                doc.Range().Delete()
                rng.Paste()
                dopoint = rng.Text.Length
                rng.Start = dopoint - 1
                rng.End = dopoint
                rng.Select()
                rng.Delete()
            End If
        End If

        rng.Start = 0
        rng.End = 0
        rng.Select()

        Exit Sub

L9:

    End Sub

    Private Sub BtnRemoveSpace_Click(ByVal sender As Object,
                                     ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) _
                Handles BtnRemoveSpace.Click

        Call removespace()

    End Sub

    Private Sub removespace()
        On Error GoTo L6

        ' removespace checks only the server and registry licences before removespacemain; it has
        ' no separate network check.
        Dim chk5 As Boolean = WebLicense()
        If chk5 = False Then
            Exit Sub
        End If

        Dim chk4 As Integer
        chk4 = lisencecheck() 'v3.0
        If chk4 <> 1 Then
            ng_srstart("インストールしてし直してください。")
            Exit Sub
        End If

        Call removespacemain()

        Exit Sub
L6:
    End Sub

    ''' <summary>
    ''' The part of removespace behind its licence checks.
    ''' </summary>
    Friend Sub removespacemain()
        On Error GoTo L6

        ' Removes half-width and then full-width spaces from the document except its closing
        ' paragraph mark, then offers to undo.
        doc = Globals.ThisAddIn.Application.ActiveDocument
        Dim rng As Microsoft.Office.Interop.Word.Range = doc.Range
        Dim ReplaceStr As String
        Dim AfterStr As String = ""
        Dim repsum As Integer
        rng.Copy()
        Dim clipdatastr As String = rng.Text

        If clipdatastr.Length = 1 And (clipdatastr = vbCr Or clipdatastr = vbLf Or clipdatastr = vbCrLf) Then
            MsgBox("テキストが入力されていません", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
            Exit Sub
        End If

        ''半角スペース
        ReplaceStr = " "
        AfterStr = ""
        rng.Start = 0
        ' The range stops one character before the end, leaving the final paragraph mark out of
        ' the search.
        rng.End = clipdatastr.Length - 1
        rng.Find.Replacement.Text = AfterStr
        rng.Find.ClearFormatting()
        repsum = 0
        ' Each hit replaces one space with nothing; the collapsed range carries the search forward
        ' until no space remains.
        Do While rng.Find.Execute(FindText:=ReplaceStr,
                                  MatchCase:=True,
                                  Replace:=Microsoft.Office.Interop.Word.WdReplace.wdReplaceOne)
            repsum = 1
            rng.Select()
            rng.Start = rng.Start + AfterStr.Length
            rng.Find.ClearFormatting()
            If rng.Start <> rng.End Then
                Exit Do
            End If
        Loop

        ''全角スペース
        ReplaceStr = "　"
        ' As the half-width search does, search the whole document less its final paragraph mark.
        rng.Start = 0
        rng.End = doc.Range.End - 1
        rng.Find.ClearFormatting()
        Do While rng.Find.Execute(FindText:=ReplaceStr,
                                  MatchCase:=True,
                                  Replace:=Microsoft.Office.Interop.Word.WdReplace.wdReplaceOne)
            repsum = 1
            rng.Select()
            rng.Start = rng.Start + AfterStr.Length
            rng.Find.ClearFormatting()
            If rng.Start <> rng.End Then
                Exit Do
            End If
        Loop

        Call Wait(500)
        If repsum = 0 Then
            MsgBox("除去するスペースは見付かりませんでした。", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
        Else
            Dim doend As Integer
            Dim dopoint As Integer
            doend = MsgBox("元に戻しますか?", vbYesNo + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
            If doend = vbYes Then
                doc.Range().Delete()
                rng.Paste()
                dopoint = rng.Text.Length
                rng.Start = dopoint - 1
                rng.End = dopoint
                rng.Select()
                rng.Delete()
            End If
        End If

        rng.Start = 0
        rng.End = 0
        rng.Select()

        Exit Sub
L6:
    End Sub
    Private Sub BtnHowto_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles BtnHowto.Click
        On Error GoTo L0

        Call HowtoMic()

        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Opens the help page in the default browser through the shell; any error shows a "not
    ''' connected" message.
    ''' </summary>
    Private Sub HowtoMic()
        On Error GoTo L0
        If Not NetworkInterface.GetIsNetworkAvailable Then
            MsgBox("ネットワークに接続されていません。", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
            Exit Sub
        End If

        System.Diagnostics.Process.Start("http://www.support.example/W-RepPro/HowtoSR.html")

        Exit Sub
L0:
        MsgBox("ネットが接続されていません", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
    End Sub

    Private Sub BtnVersion_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles BtnVersion.Click
        On Error GoTo L0

        ' Shows the About box modally.
        Dim aboutform As New AboutBox
        aboutform.ShowDialog()

        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Decrypts one hub message with Rijndael in CBC mode with PKCS7 padding; the 16-byte key from
    ''' the session makes it a 128-bit key.
    ''' </summary>
    Private Function DecryptStringFromBytes(ByVal cipherText As Byte(),
                                                       ByVal key As Byte(),
                                                       ByVal iv As Byte()) As String

        Dim plaintext As String = ""

        ' Create an RijndaelManaged object with the specified key and IV.
        Using rijAlg As New RijndaelManaged()
            rijAlg.Mode = CipherMode.CBC
            rijAlg.Padding = PaddingMode.PKCS7
            rijAlg.FeedbackSize = 128

            rijAlg.Key = key
            rijAlg.IV = iv

            ' Create a decrytor to perform the stream transform.
            Dim decryptor As ICryptoTransform = rijAlg.CreateDecryptor(rijAlg.Key, rijAlg.IV)

            ' Create the streams used for decryption.
            Using msDecrypt As New MemoryStream(cipherText)
                Using csDecrypt As New CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read)
                    ' StreamReader reads the plaintext as UTF-8 by default; a wrong key or IV
                    ' shows up as a padding error while reading.
                    Using srDecrypt As New StreamReader(csDecrypt)
                        ' Read the decrypted bytes from the decrypting stream and place them in a string.
                        plaintext = srDecrypt.ReadToEnd()
                    End Using
                End Using
            End Using
        End Using
        Return plaintext
    End Function

    ''' <summary>
    ''' Returns 1 only when the "system" value under the HKCU key equals the fixed string; a missing
    ''' key, another value or any error gives 0.
    ''' </summary>
    Public Function lisencecheck() As Integer

        On Error GoTo L0

        Dim rkName As String = "Software\Microsoft\Windows NT\CurrentVersion\Wp100a"
        Dim rk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
        rk = rk.OpenSubKey(rkName, False)
        If rk Is Nothing Then
            Return 0
        End If
        Dim ais As String = CType(rk.GetValue("system"), String)

        If ais <> "h27av2f7wb2b3" Then
            Return 0
        End If

        Return 1
L0:
        Return 0
    End Function

    ''' <summary>
    ''' Starts the server licence check and waits for its answer; only code 1 returns True, and each
    ''' other outcome shows its code through ng_srstart.
    ''' </summary>
    Public Function WebLicense() As Boolean

        If Not NetworkInterface.GetIsNetworkAvailable Then
            ng_srstart("ネットワークに接続されていません。" & vbCrLf & _
                        "本ソフトを実行するには、ネット接続が必要です。")
            Return False
        End If

        Call WebLicenseCheck()

        ' Pumps messages until the hidden form's wflgcheck is no longer 0.
        Do While formwebp.wflgcheck = 0
            Application.DoEvents()
        Loop

        ' Each refusal code listed shows its own number; any other nonzero code falls through to
        ' the -1 message below.
        Select Case formwebp.wflgcheck
            Case 11 '利用回数オーバー(アカウント)

                ng_srstart("起動できませんでした。コード:11")
                Return False
            Case 12 '利用回数オーバー(同時利用)

                ng_srstart("起動できませんでした。コード:12")
                Return False
            Case 13 '利用回数オーバー(利用の間隔)

                ng_srstart("起動できませんでした。コード:13")
                Return False
            Case 21 'Old ユーザー名、部品で発行したライセンス

                ng_srstart("起動できませんでした。コード:21")
                Return False
            Case 22 'キャンセル

                ng_srstart("起動できませんでした。コード:22")
                Return False
            Case 23 'ライセンスなし

                ng_srstart("起動できませんでした。コード:23")
                Return False
            Case 99 '無料ライセンス(見做し)

                ng_srstart("起動できませんでした。コード:99")
                Return False
            Case 1 'ライセンスOK

                Return True
        End Select

        ng_srstart("起動できませんでした。コード:-1")
        Return False

    End Function

    ''' <summary>
    ''' Sends the machine name, the user name and the C: volume serial number, read through WMI, as
    ''' the query of the licence page; setting Url starts the request.
    ''' </summary>
    Private Sub WebLicenseCheck()

        On Error GoTo L0

        Dim macadd As String = Environment.MachineName
        Dim usename As String = Environment.UserName
        Dim mo As New ManagementObject("Win32_LogicalDisk=""C:""")
        Dim volserial As String = mo.Properties("VolumeSerialNumber").Value()
        mo.Dispose()
        Dim urlstr As String = "?Ma=" & macadd & "&Us=" & usename & "&Vo=" & volserial
        formwebp.WebBrowserCheck.Url = _
                New System.Uri(My.Settings.ServiceUrl + "License/LicenseCheck.aspx" & urlstr)

        Exit Sub

L0:
    End Sub

    Private Sub CheckBKey_Click(sender As Object, e As RibbonControlEventArgs) Handles CheckBKey.Click

        ' Registers or unregisters the hotkey form's keys to match the checkbox.
        If CheckBKey.Checked = True Then
            formhotkeyp.regkey()
        Else
            formhotkeyp.unregkey()
        End If

    End Sub

    Private Sub ToggleBtnInitSet_Click(sender As Object, e As RibbonControlEventArgs) Handles ToggleBtnInitSet.Click
        On Error GoTo L0

        ' Opens or closes the recording-check pane to match the toggle.
        If ToggleBtnInitSet.Checked = True Then
            Call RecCheckPlanes(True)
        Else
            Call RecCheckPlanes(False)
        End If

        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' True opens the player, as Player.exe on 64-bit Office or as a docked pane on 32-bit; False
    ''' closes it, pausing playback and stopping recognition.
    ''' </summary>
    Public Sub PlayerPlanes(ByVal bl As Boolean) ''True:表示 False:非表示
        On Error GoTo L0

        If bl = True Then
            If Globals.ThisAddIn.AP64 = 1 Then '64bitOffice
                CheckBPlayKey.Visible = False
                CheckBPlayerSync.Visible = False
                ' The install directory comes from the registry and must end with a separator,
                ' because "Player.exe" is appended directly.
                Dim rkName As String = "Software\Microsoft\Office\Word\Addins\W-RepPro"
                Dim rk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
                rk = rk.OpenSubKey(rkName, False)
                Dim insDir As String = CType(rk.GetValue("Insdir"), String)
                ' Pumps messages for 300 ms before starting the player process.
                Call Wait(300)
                procPlay = New Process()
                procPlay.StartInfo.FileName = insDir & "Player.exe"
                procPlay.Start()
            Else
                usercontrolplayerp = New UserControlPlayer
                taskPanePlayer = Globals.ThisAddIn.CustomTaskPanes.Add(usercontrolplayerp, "プレーヤー")
                taskPanePlayer.DockPosition = Microsoft.Office.Core.MsoCTPDockPosition.msoCTPDockPositionTop
                ' The pane height is 1.46 times the player group's height.
                taskPanePlayer.Height = usercontrolplayerp.GrpBPlay.Height * 1.46
                taskPanePlayer.Visible = True
            End If
        Else
            If Globals.ThisAddIn.AP64 = 1 Then '64bitOffice
                ' The external player is killed only while it is still running; recognition stops
                ' in either Office build.
                If procPlay.HasExited = False Then
                    procPlay.Kill()
                    procPlay.Close()
                    procPlay.Dispose()
                End If
                Call srstop(0)
            Else
                If usercontrolplayerp.bPlay = True Then
                    usercontrolplayerp.play_pause()
                End If
                Call srstop(0)
                usercontrolplayerp.Dispose()
                taskPanePlayer.Visible = False
                taskPanePlayer.Dispose()
            End If
        End If
        Exit Sub
L0:
    End Sub

    Private Sub ToggleBtnPlayer_Click(sender As Object, e As RibbonControlEventArgs) Handles ToggleBtnPlayer.Click
        On Error GoTo L0

        ' Network, server licence and registry checks must all pass before the player opens or
        ' closes.
        If Not NetworkInterface.GetIsNetworkAvailable Then
            MsgBox("ネットワークに接続されていません。" & vbCrLf & _
                    "本ソフトを実行するには、ネット接続が必要です。", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
            Exit Sub
        End If

        Dim chk5 As Boolean = WebLicense()
        If chk5 = False Then
            Exit Sub
        End If

        Dim chk4 As Integer
        chk4 = lisencecheck() 'v3.0
        If chk4 <> 1 Then
            ng_msg("インストールしてし直してください。", "", "")
            Exit Sub
        End If

        If ToggleBtnPlayer.Checked = True Then
            Call PlayerPlanes(True)
        Else
            Call PlayerPlanes(False)
        End If
        Exit Sub

L0:
    End Sub

    ''' <summary>
    ''' True creates the speech-output control in a new pane docked at the bottom at 3.7 times its
    ''' group's height; False frees it.
    ''' </summary>
    Public Sub TTSPlanes(ByVal bl As Boolean) ''True:表示 False:非表示
        On Error GoTo L0

        If bl = True Then
            usercontrolTTSp = New UserControlTTS
            taskPaneTTS = Globals.ThisAddIn.CustomTaskPanes.Add(usercontrolTTSp, "読み上げ")
            taskPaneTTS.DockPosition = Microsoft.Office.Core.MsoCTPDockPosition.msoCTPDockPositionBottom
            taskPaneTTS.Height = usercontrolTTSp.GrpBTTS.Height * 3.7
            taskPaneTTS.Visible = True
        Else
            usercontrolTTSp.Dispose()
            taskPaneTTS.Visible = False
            taskPaneTTS.Dispose()
        End If
        Exit Sub
L0:
    End Sub

    Private Sub ToggleBtnTTS_Click(sender As Object, e As RibbonControlEventArgs) Handles ToggleBtnTTS.Click
        On Error GoTo L0

        ' Network, server licence and registry checks must all pass before the speech-output pane
        ' opens or closes.
        If Not NetworkInterface.GetIsNetworkAvailable Then
            MsgBox("ネットワークに接続されていません。" & vbCrLf & _
                    "本ソフトを実行するには、ネット接続が必要です。", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
            Exit Sub
        End If

        Dim chk5 As Boolean = WebLicense()
        If chk5 = False Then
            Exit Sub
        End If

        Dim chk4 As Integer
        chk4 = lisencecheck() 'v3.0
        If chk4 <> 1 Then
            ng_msg("インストールしてし直してください。", "", "")
            Exit Sub
        End If


        If ToggleBtnTTS.Checked = True Then
            Call TTSPlanes(True)
        Else
            Call TTSPlanes(False)
        End If
        Exit Sub

L0:
    End Sub

    Private WithEvents taskPanePlayer As Microsoft.Office.Tools.CustomTaskPane
    ''' <summary>
    ''' Closing the player pane pauses playback, stops recognition, unchecks the ribbon toggle and
    ''' frees the pane.
    ''' </summary>
    Private Sub taskPanePlayer_VisibleChanged(sender As Object, e As EventArgs) Handles taskPanePlayer.VisibleChanged
        On Error GoTo L0
        If taskPanePlayer.Visible = False Then
            If usercontrolplayerp.bPlay = True Then
                usercontrolplayerp.play_pause()
            End If
            Call srstop(0)
            ToggleBtnPlayer.Checked = False
            usercontrolplayerp.Dispose()
            taskPanePlayer.Dispose()
        End If
        Exit Sub
L0:
    End Sub

    Private WithEvents taskPaneTTS As Microsoft.Office.Tools.CustomTaskPane
    Private Sub taskPaneTTS_VisibleChanged(sender As Object, e As EventArgs) Handles taskPaneTTS.VisibleChanged
        On Error GoTo L0
        ' Closing the speech-output pane frees it and unchecks its ribbon toggle.
        If taskPaneTTS.Visible = False Then
            usercontrolTTSp.Dispose()
            taskPaneTTS.Dispose()
            ToggleBtnTTS.Checked = False
        End If
        Exit Sub
L0:
    End Sub

    Private Sub CheckBPlayKey_Click(sender As Object, e As RibbonControlEventArgs) Handles CheckBPlayKey.Click
        ' Registers or unregisters the player's playback keys through the player control.
        If CheckBPlayKey.Checked = True Then
            usercontrolplayerp.regkey()
        Else
            usercontrolplayerp.unregkey()
        End If
    End Sub

    Private Sub BtnRemoveNum_Click(sender As Object, e As RibbonControlEventArgs) Handles BtnRemoveNum.Click
        Call removenum()
    End Sub

    Private Sub removenum()
        On Error GoTo L0

        ' removenum checks only the server and registry licences before removenummain; it has no
        ' separate network check.
        Dim chk5 As Boolean = WebLicense()
        If chk5 = False Then
            Exit Sub
        End If

        Dim chk4 As Integer
        chk4 = lisencecheck() 'v3.0
        If chk4 <> 1 Then
            ng_srstart("インストールしてし直してください。")
            Exit Sub
        End If

        Call removenummain()

        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' The part of removenum behind its licence checks.
    ''' </summary>
    Friend Sub removenummain()
        On Error GoTo L0

        ' Removes "HH:mm:ss" timestamps from the document and offers to undo, as the other
        ' clean-up tools do.
        doc = Globals.ThisAddIn.Application.ActiveDocument
        Dim rng As Microsoft.Office.Interop.Word.Range = doc.Range
        Dim ReplaceStr As String
        Dim AfterStr As String = ""
        Dim repsum As Integer
        rng.Copy()
        Dim clipdatastr As String = rng.Text

        If clipdatastr.Length = 1 And (clipdatastr = vbCr Or clipdatastr = vbLf Or clipdatastr = vbCrLf) Then
            MsgBox("テキストが入力されていません" & vbCrLf & _
                   "タイムライン（00:00:00)形式部を選択してください", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
            Exit Sub
        End If

        ' The first alternative also takes one trailing space, so "12:03:45  text", with the two
        ' spaces the timeline adds, becomes " text".
        Dim reg As New System.Text.RegularExpressions.Regex( _
         "\d\d:\d\d:\d\d |\d\d:\d\d:\d\d", _
         System.Text.RegularExpressions.RegexOptions.IgnoreCase)

        ' Matches are found in the trimmed document text, and each match's literal text is then
        ' replaced in Word.
        Dim textTrim As String = Trim(clipdatastr)

        AfterStr = ""
        rng.Start = 0
        rng.End = clipdatastr.Length - 1
        rng.Find.Replacement.Text = AfterStr
        rng.Find.ClearFormatting()
        repsum = 0
        Dim mc As System.Text.RegularExpressions.Match = reg.Match(textTrim)
        Do While mc.Success

            ReplaceStr = mc.Value
            ' Execute's return value isn't checked, so repsum becomes 1 as soon as the pattern
            ' matches anywhere, whether or not Word replaced that text.
            rng.Find.Execute(FindText:=ReplaceStr,
                                      MatchCase:=True,
                                      Replace:=Microsoft.Office.Interop.Word.WdReplace.wdReplaceOne)
            repsum = 1
            rng.Select()
            rng.Start = rng.Start + AfterStr.Length
            rng.Find.ClearFormatting()
            If rng.Start <> rng.End Then
                Exit Do
            End If
            mc = mc.NextMatch()
        Loop

        Call Wait(500)
        If repsum = 0 Then
            MsgBox("除去するタイムラインは見付かりませんでした。", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
        Else
            Dim doend As Integer
            Dim dopoint As Integer
            doend = MsgBox("元に戻しますか?", vbYesNo + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
            If doend = vbYes Then
                doc.Range().Delete()
                rng.Paste()
                dopoint = rng.Text.Length
                rng.Start = dopoint - 1
                rng.End = dopoint
                rng.Select()
                rng.Delete()
            End If
        End If

        rng.Start = 0
        rng.End = 0
        rng.Select()

        Exit Sub
L0:
    End Sub
End Class
