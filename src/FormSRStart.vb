''' <summary>
''' Lets the user choose the speech-recognition input and either start or go back, leaving the
''' outcome in two public fields for the caller to read after the form closes. Load sets flgsrstart
''' to True, only the Back button clears it, and FormClosing copies the radio choice into rbsrselect
''' on every close. The other buttons open the Windows sound settings or help web pages and leave
''' the form open.
''' </summary>
Public Class FormSRStart

    Private Declare Function timeGetTime Lib "winmm.dll" () As Integer
    Const MB_TOPMOST As Integer = &H40000


    Public flgsrstart As Boolean = True         '「実行」ボタン押下時にH0と判定
    Dim p1 As Diagnostics.Process
    Public rbsrselect As Integer = 0     '0:マイク、1:録音デバイス

    ''' <summary>
    ''' 「開く」をクリックしたときの実行
    ''' </summary>
    Private Sub FormSRStart_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        flgsrstart = True
    End Sub

    Private Sub FormSRStart_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' FormClosing runs on Start, on Back and on the title-bar close, so rbsrselect reflects
        ' the buttons on every exit; any state other than the microphone being checked gives 1.
        If RBtnMic.Checked Then
            rbsrselect = 0
        Else
            rbsrselect = 1
        End If

    End Sub

    Private Sub BtnRecDevice_Click(sender As Object, e As EventArgs) Handles BtnRecDevice.Click
        On Error GoTo er
        '録音デバイスをクリック
        Call recdevicedisp()
        Exit Sub
er:
    End Sub

    Private Sub recdevicedisp()
        ' Any failure, such as cmd not starting, is swallowed silently.
        On Error GoTo er
        Dim p0 As New System.Diagnostics.ProcessStartInfo

        p0.FileName = System.Environment.GetEnvironmentVariable("ComSpec")
        p0.RedirectStandardInput = False
        p0.RedirectStandardOutput = True
        p0.UseShellExecute = False
        p0.CreateNoWindow = True
        ' /c makes cmd run control.exe and then exit; mmsys.cpl,,1 opens the Sound dialog at its
        ' second tab.
        p0.Arguments = "/ccontrol.exe mmsys.cpl,,1" '画面表示命令

        p1 = System.Diagnostics.Process.Start(p0)  '指定プログラムを実行

        ' WaitForExit waits only for cmd, which returns once control.exe is launched; the Kill
        ' afterwards covers a cmd still running after the one-second pause.
        p1.WaitForExit()         'p1がもし閉じられないまま画面表示されている時には閉じて
        Wait(1000)               'システムの怠慢対話につかえ置く
        If p1.HasExited = False Then
            p1.Kill()
        End If
        p1.Dispose()
        Exit Sub
er:
    End Sub

    Private Sub Wait(ByVal waittime As Long)
        Dim tik As Long

        tik = timeGetTime()

        ' Spins on the millisecond timer while pumping messages, so Wait(1000) keeps the form
        ' responsive for about one second.
        While (timeGetTime() - tik < waittime)
            Application.DoEvents()
        End While
    End Sub

    Private Sub BtnStart_Click(sender As Object, e As EventArgs) Handles BtnStart.Click
        '実行をクリック
        Me.Close()
    End Sub

    Private Sub BtnBack_Click(sender As Object, e As EventArgs) Handles BtnBack.Click
        '戻るをクリック
        flgsrstart = False       '戻るの場合、音声認識しないで、戻る
        Me.Close()
    End Sub

    Private Sub BtnMicDediceSetting_Click(sender As Object, e As EventArgs) Handles BtnMicDediceSetting.Click
        '録音デバイスマイク設定（動画）ページを表示
        On Error GoTo er
        Dim url2 As String = "https://support.example/W-RepPro/HowtoMicSR.html"
        System.Diagnostics.Process.Start(url2) 'Webページ
        Exit Sub
er:
        ' MB_TOPMOST keeps the error box above other windows.
        Call MsgBox("録音デバイスのマイク設定動画ページが表示できませんでした。", MB_TOPMOST Or MsgBoxStyle.MsgBoxSetForeground, "W-RepPro")
    End Sub

    Private Sub BtnRecDediceSetting_Click(sender As Object, e As EventArgs) Handles BtnRecDediceSetting.Click
        '録音デバイス音声（録音デバイス設定）ページを表示
        On Error GoTo er
        Dim url3 As String = "https://support.example/W-RepPro/HowtoRecSR.html"
        System.Diagnostics.Process.Start(url3) 'Webページ
        Exit Sub
er:
        Call MsgBox("録音デバイスのマイク設定動画ページが表示できませんでした。", MB_TOPMOST Or MsgBoxStyle.MsgBoxSetForeground, "W-RepPro")
    End Sub

End Class
