Imports System.Security.Cryptography
Public Class FormWeb
    ''' <summary>
    ''' Result code set by the page check: 0 until a page finishes loading, 1 on success, 11 to 13
    ''' for the three status words the page can return, 21 to 23 for a wrong length, failed
    ''' decryption or wrong decrypted text, and 99 for any other error; every path also stops the
    ''' browser.
    ''' </summary>
    Public wflgcheck As Integer = 0
    Private Sub FormWeb_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
    Private Sub WebBrowserCheck_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowserCheck.DocumentCompleted
        Try
            Dim signEnc As String
            Dim keyEnc As String
            Dim signdec As String
            ' The whole result is read from the inner text of the element "LblMsg"; if that
            ' element is absent, the resulting exception falls to the outer handler and gives 99.
            Dim usrId As String = WebBrowserCheck.Document.GetElementById("LblMsg").InnerText
            If usrId = "SQLCHECKNG" Then
                wflgcheck = 11
                WebBrowserCheck.Stop()
                Exit Sub
            ElseIf usrId = "STOPKEY" Then
                wflgcheck = 12
                WebBrowserCheck.Stop()
                Exit Sub
            ElseIf usrId = "CHECKNG" Then
                wflgcheck = 13
                WebBrowserCheck.Stop()
                Exit Sub
            End If

            ' Only a 28-character text is parsed; any other length that is not one of the status
            ' words gives 21.
            Select Case usrId.Length
                Case = 28
                    ' Characters 3 to 24 plus "==" form 24 Base64 characters, which decode to 16
                    ' bytes, that is one 128-bit cipher block.
                    signEnc = usrId.Substring(3, 22) & "=="
                    ' The password is the first three and the last three characters, so for
                    ' "ABCxxxxxxxxxxxxxxxxxxxxxxDEF" it is "ABCDEF".
                    keyEnc = usrId.Substring(0, 3) & usrId.Substring(25, 3)
                Case Else
                    wflgcheck = 21
                    WebBrowserCheck.Stop()
                    Exit Sub
            End Select

            signdec = ""
            Try
                ' A bad Base64 string or wrong padding after decryption throws here, which the
                ' inner handler turns into 22 rather than 99.
                signdec = DecryptString(signEnc, keyEnc)
            Catch ex As Exception
                wflgcheck = 22
                WebBrowserCheck.Stop()
                Exit Sub
            End Try
            If signdec <> "6eN2gd4Vz6a7" Then
                wflgcheck = 23
                WebBrowserCheck.Stop()
                Exit Sub
            End If
            wflgcheck = 1

            WebBrowserCheck.Stop()
        Catch ex As Exception
            wflgcheck = 99
            WebBrowserCheck.Stop()
        End Try
    End Sub
    ' パスフレーズ保護されたキー生成クラスにパスフレーズ、キーと初期化ベクトルのサイズを渡す
    Public Shared Function DecryptString(
            sourceString As String,
            password As String) As String
        ' RijndaelManaged defaults to a 256-bit key and 128-bit block, so GenerateKeyFromPassword
        ' derives 32 key bytes and 16 IV bytes.
        Dim rijndael As New RijndaelManaged()
        Dim key As Byte() = Nothing
        Dim iv As Byte() = Nothing

        ' キーと初期化ベクトルの生成
        GenerateKeyFromPassword(password, rijndael.KeySize, key, rijndael.BlockSize, iv)
        rijndael.Key = key
        rijndael.IV = iv

        ' ------------------------
        ' ソース文字列のデコード
        ' ------------------------
        ' Base64デコード
        Dim src As Byte() = Convert.FromBase64String(sourceString)

        ' 複合化
        Dim decrypto As ICryptoTransform = rijndael.CreateDecryptor()
        ' TransformFinalBlock also strips the padding, so a wrong key usually throws rather than
        ' returning garbage.
        Dim decrypted As Byte() = decrypto.TransformFinalBlock(src, 0, src.Length)
        decrypto.Dispose()
        Return System.Text.Encoding.UTF8.GetString(decrypted)

    End Function

    Private Shared Sub GenerateKeyFromPassword(ByVal password As String, ByVal keySize As Integer, ByRef key As Byte(), ByVal blockSize As Integer, ByRef iv As Byte())
        ' パスフレーズ保護されたキー生成クラス
        Dim salt As Byte() = System.Text.Encoding.UTF8.GetBytes("書g三7G月yY和限f5")
        ' A fixed salt and iteration count make the same password always derive the same key and
        ' IV.
        Dim derive As New Rfc2898DeriveBytes(password, salt)
        ' 反復回数を指定する
        derive.IterationCount = 1000
        ' キーと初期化ベクトルの生成
        key = derive.GetBytes(keySize \ 8)
        ' This call continues the same derived byte stream, so the IV is the 16 bytes that follow
        ' the key bytes, not a repeat of them.
        iv = derive.GetBytes(blockSize \ 8)
    End Sub

    ''' <summary>
    ''' The Win32 topmost flag, added to the MsgBox style bits so the timeout message appears above
    ''' other windows.
    ''' </summary>
    Private Const MB_TOPMOST = &H40000
    Private Sub Timer1Rcog_Tick(sender As Object, e As EventArgs) Handles Timer1Rcog.Tick
        ' Any error ends this tick silently, and the timer keeps running.
        On Error GoTo L0:
        Me.Focus()
        Me.TopMost = False

        Dim chromeProcess() As Process = Process.GetProcessesByName("chrome")
        Dim chromeflg As Integer = 0
        For Each chromp As Process In chromeProcess
            chromeflg = 1
        Next chromp
        ' The loop only records whether any "chrome" process exists; when none is left, the ribbon
        ' buttons are reset and recognition is stopped once, because the timer is stopped.
        If chromeflg = 0 Then
            With Globals.Ribbons.RibbonW_RepPro
                .BtnSRStart.Enabled = True
                .BtnSRStop.Enabled = False
                .BtnReset.Enabled = False
                .ComBRefresh.Enabled = True
            End With
            Globals.Ribbons.RibbonW_RepPro.srstop(0)
            Timer1Rcog.Stop()
        End If
        Exit Sub
L0:
    End Sub
    Private Sub TimerCount_Tick(sender As Object, e As EventArgs) Handles TimerCount.Tick
        On Error GoTo L0:
        Globals.Ribbons.RibbonW_RepPro.dt = DateTime.Now
        Globals.Ribbons.RibbonW_RepPro.ts = Globals.Ribbons.RibbonW_RepPro.dt - Globals.Ribbons.RibbonW_RepPro.dt0
        Globals.Ribbons.RibbonW_RepPro.tsR = Globals.Ribbons.RibbonW_RepPro.ts0 - Globals.Ribbons.RibbonW_RepPro.ts
        ' tsR is the allowed span ts0 minus the time elapsed since dt0; for example, with 60
        ' minutes allowed, after 61 minutes tsR is −1 minute and the code below runs.
        If Globals.Ribbons.RibbonW_RepPro.tsR.TotalSeconds >= 0 Then Exit Sub
        TimerCount.Stop()
        Globals.Ribbons.RibbonW_RepPro.timeflg = True

        ' timeflg is set before srstop so the stop is recorded as a timeout.
        Globals.Ribbons.RibbonW_RepPro.srstop(0)
        MsgBox("音声認識の連続動作可能時間が超えましたので、音声認識を停止しました。" & vbCrLf &
               "音声認識を再開する場合は、再度音声認識を開始してください。", vbOKOnly + vbMsgBoxSetForeground + MB_TOPMOST, "W-RepPro")
        Exit Sub
L0:
    End Sub
End Class
