' Stand-in of the remote recognition service the add-in calls: the licence page (always refuses),
' the results and recognition pages, and the SignalR hub vHub. Speech recognition itself is a cloud
' service that can't be had here: the utterances come from a UTF-8 text file, one per line.
Imports System.Collections.Concurrent
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports Microsoft.AspNet.SignalR
Imports Microsoft.AspNet.SignalR.Hubs
Imports Microsoft.Owin
Imports Microsoft.Owin.Hosting
Imports Owin

Module Program
    Private utterancesPath As String
    ' Groups that have joined the hub, and the push run of each id (a reload of the page restarts it).
    Friend ReadOnly joined As New ConcurrentDictionary(Of String, Boolean)
    Private ReadOnly runs As New ConcurrentDictionary(Of String, CancellationTokenSource)

    ' Arguments: [port] [utterances file]; otherwise WREPPRO_SERVICE_PORT and WREPPRO_UTTERANCES.
    Sub Main(args As String())
        Dim port As String = If(args.Length > 0, args(0), Environment.GetEnvironmentVariable("WREPPRO_SERVICE_PORT"))
        If String.IsNullOrEmpty(port) Then port = "5123"
        utterancesPath = If(args.Length > 1, args(1), Environment.GetEnvironmentVariable("WREPPRO_UTTERANCES"))
        Dim url As String = "http://127.0.0.1:" & port & "/"
        Using WebApp.Start(url, AddressOf Configure)
            Console.WriteLine("listening on " & url)
            Thread.Sleep(Timeout.Infinite)
        End Using
    End Sub

    Private Sub Configure(app As IAppBuilder)
        ' One hub and message bus (GlobalHost's) behind every path, so a push reaches the group
        ' whichever path its client used.
        For nn As Integer = 0 To 9
            app.MapSignalR("/W-RepPro/SVRVV3/" & nn.ToString("00") & "/signalr", New HubConfiguration())
        Next
        app.Run(AddressOf Page)
    End Sub

    Private Function Page(ctx As IOwinContext) As Task
        Dim path As String = ctx.Request.Path.Value
        Dim m As Match = Regex.Match(path, "^/W-RepPro/WebVoiceMain/0\d/(SRResult(10|[1-9])|Default|English)\.aspx$")
        Dim body As String
        If path = "/W-RepPro/License/LicenseCheck.aspx" Then
            body = "<span id=""LblMsg"">CHECKNG</span>"
        ElseIf m.Success AndAlso m.Groups(2).Success Then
            body = "<h1>音声認識結果</h1>"
        ElseIf m.Success AndAlso Not String.IsNullOrEmpty(ctx.Request.Query("id")) Then
            StartRun(ctx.Request.Query("id"), ctx.Request.Query("ip"), ctx.Request.Query("iv"))
            body = "<h1>音声認識中</h1>"
        Else
            ctx.Response.StatusCode = 404
            Return ctx.Response.WriteAsync("not found")
        End If
        ctx.Response.ContentType = "text/html; charset=utf-8"
        Return ctx.Response.WriteAsync("<!DOCTYPE html><html><head><meta charset=""utf-8""><title>W-RepPro</title></head><body>" &
                                       body & "</body></html>")
    End Function

    Private Sub StartRun(id As String, key As String, iv As String)
        Dim cts As New CancellationTokenSource()
        Dim old As CancellationTokenSource = Nothing
        If runs.TryGetValue(id, old) Then old.Cancel()
        runs(id) = cts
        Task.Run(Function() Push(id, key, iv, cts.Token)).ContinueWith(
            Sub(t) Console.Error.WriteLine("push to " & id & ": " & t.Exception.InnerException.Message),
            TaskContinuationOptions.OnlyOnFaulted)
    End Sub

    ' For each utterance: ReceiveInterTrim with its first half, then Receive with all of it plus a
    ' terminator (the add-in drops the last character), about a second apart.
    Private Async Function Push(id As String, key As String, iv As String, token As CancellationToken) As Task
        Dim group As IClientProxy = GlobalHost.ConnectionManager.GetHubContext(Of VHub)().Clients.Group(id)
        Dim lines As String() = File.ReadAllLines(utterancesPath, Encoding.UTF8)
        ' The add-in joins before it opens the page; wait for that (up to 30 s).
        For i As Integer = 1 To 300
            If joined.ContainsKey(id) Then Exit For
            Await Task.Delay(100, token)
        Next
        For Each line As String In lines.Where(Function(l) l <> "")
            Await Task.Delay(1000, token)
            Await group.Invoke("ReceiveInterTrim", Encrypt(line.Substring(0, (line.Length + 1) \ 2), key, iv), id)
            Await Task.Delay(1000, token)
            Await group.Invoke("Receive", Encrypt(line & vbLf, key, iv), id)
        Next
    End Function

    ' AES-CBC/PKCS7 with key UTF-8(ip) and IV UTF-8(iv), base64: what the add-in decrypts.
    Private Function Encrypt(text As String, key As String, iv As String) As String
        Using aes As Aes = Aes.Create()
            aes.Mode = CipherMode.CBC
            aes.Padding = PaddingMode.PKCS7
            Using enc As ICryptoTransform = aes.CreateEncryptor(Encoding.UTF8.GetBytes(key), Encoding.UTF8.GetBytes(iv))
                Dim plain As Byte() = Encoding.UTF8.GetBytes(text)
                Return Convert.ToBase64String(enc.TransformFinalBlock(plain, 0, plain.Length))
            End Using
        End Using
    End Function
End Module
