''' <summary>Start-up behind the registry check, licence refusal, version, licence tab.</summary>
Public Class StartTests
    ''' <summary>
    ''' Expects the registry check to have refused start-up. Only the licence group is visible, and
    ''' it shows the reinstall message.
    ''' </summary>
    Public Shared Sub RegistryCheckRefusesAndShowsOnlyTheLicenceGroup()
        With Harness.Ribbon
            Harness.Check(.GrpLicense.Visible AndAlso Not .GrpSR.Visible AndAlso Not .GrpEdit.Visible, "only the licence group")
            Harness.Check(.LblLicence1.Label = "インストールしてし直してください。", "the reinstall message")
        End With
    End Sub

    Public Shared Sub LoadBehindTheCheckSetsUpIdleButtons()
        ' A leftover recording is planted first, so loading can be seen deleting it.
        Dim recfile = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\SolreZo\W-RepPro\recvoice.wav"
        IO.File.WriteAllText(recfile, "old")
        With Harness.Ribbon
            ' After loadmain, only Start is enabled, the refresh box reads 10, and both forms have
            ' been created.
            .loadmain()
            Harness.Check(.BtnSRStart.Enabled AndAlso Not .BtnSRStop.Enabled AndAlso Not .BtnReset.Enabled, "idle buttons")
            Harness.Check(.ComBRefresh.Text = "10", "refresh 10")
            Harness.Check(.formhotkeyp IsNot Nothing AndAlso .formwebp IsNot Nothing, "FormHotKey and FormWeb")
            Harness.Check(Globals.ThisAddIn.AP64 = 0, "32-bit Word")
        End With
        Harness.Check(Not IO.File.Exists(recfile), "leftover recording deleted")
    End Sub

    Public Shared Sub GuardedButtonShowsTheWebLicenceRefusal()
        ' Start is refused by the web licence check with code 13 in a single message, and the
        ' buttons stay idle.
        Dim texts = Harness.Boxes(Sub() Harness.Ribbon.BtnSRStart.PerformClick())
        Harness.Check(texts.SequenceEqual({"起動できませんでした。コード:13"}), "code 13, got " & String.Join("|", texts))
        Harness.Check(Harness.Ribbon.BtnSRStart.Enabled AndAlso Not Harness.Ribbon.BtnSRStop.Enabled, "idle buttons")
    End Sub

    Public Shared Sub LicencePageMessagesMapToTheirCodes()
        Dim page = Path.Combine(Path.GetTempPath(), "wreppro-licence.html")
        ' Each pair maps the text in the LblMsg span to the code FormWeb sets in wflgcheck. Any
        ' other text, such as ABC, gives 21.
        For Each answer In {({"SQLCHECKNG", 11}), ({"STOPKEY", 12}), ({"CHECKNG", 13}), ({"ABC", 21})}
            File.WriteAllText(page, "<html><body><span id=""LblMsg"">" & answer(0) & "</span></body></html>")
            Dim web As New FormWeb
            web.WebBrowserCheck.Url = New Uri(page)
            ' wflgcheck stays 0 until the page has been read, so the wait ends on any nonzero
            ' code. Then the exact value is compared.
            Harness.Check(Harness.WaitUntil(Function() web.wflgcheck <> 0, 10) AndAlso web.wflgcheck = CInt(answer(1)), answer(0) & " gives " & answer(1) & ", got " & web.wflgcheck)
            web.Dispose()
        Next
    End Sub

    Public Shared Sub VersionOpensAboutBox()
        Dim shown As Boolean
        ' The timer ticks while the click is being handled. It reads the version label and closes
        ' the box, so the click can return and shown can be checked.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f In Application.OpenForms.OfType(Of AboutBox)().ToArray()
                                       shown = f.LabelVersion.Text.Contains("3.0")
                                       f.Close()
                                   Next
                               End Sub
        timer.Start()
        Harness.Ribbon.BtnVersion.PerformClick()
        timer.Stop()
        Harness.Check(shown, "AboutBox with the version")
    End Sub

    Public Shared Sub ClosingEndsTheDriverAndTheHost()
        Dim driver = Path.Combine(Path.GetTempPath(), "chromedriver")
        ' Copying sleep under the name chromedriver gives a process of that name that would
        ' otherwise run for 60 seconds.
        File.Copy("/bin/sleep", driver, True)
        Dim running = Process.Start(driver, "60")
        ' A separate host is started with --close. An exit code other than 3, together with the
        ' fake driver ending within five seconds, shows that the add-in shut both down.
        Dim host = Process.Start(New ProcessStartInfo("mono", "Tests.exe --close") With {.UseShellExecute = False})
        Harness.Check(host.WaitForExit(20000) AndAlso host.ExitCode <> 3, "the host process ended by the add-in")
        Harness.Check(running.WaitForExit(5000), "chromedriver ended")
    End Sub

    Public Shared Sub OkHidesTheTab()
        Harness.Ribbon.BtnOK.PerformClick()
        Harness.Check(Not Harness.Ribbon.TabSR.Visible, "tab hidden")
        ' The tab is made visible again so later tests can still use it.
        Harness.Ribbon.TabSR.Visible = True
    End Sub
End Class
