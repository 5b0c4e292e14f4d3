Imports System.Reflection

''' <summary>
''' Runs every Public Shared Sub of the *Tests classes in one word-processor host with the add-in
''' loaded, answering message boxes so that no test blocks, and prints "N passed, N failed".
''' </summary>
Public Class Harness
    Public Shared Host As WordHost.HostForm
    Private Shared service As Process

    Friend Shared ReadOnly Property Ribbon As RibbonW_RepPro
        Get
            Return Globals.Ribbons.RibbonW_RepPro
        End Get
    End Property

    <STAThread>
    Public Shared Function Main(args As String()) As Integer
        If args.Length > 0 AndAlso args(0) = "--close" Then Return CloseHost()
        StartService()
        Host = New WordHost.HostForm("WRepPro.dll")
        Host.Show()
        Application.DoEvents()
        Dim passed = 0, failed = 0
        For Each t In GetType(Harness).Assembly.GetTypes().Where(Function(x) x.Name.EndsWith("Tests")).OrderBy(Function(x) x.Name <> "StartTests").ThenBy(Function(x) x.Name)
            For Each m In t.GetMethods(BindingFlags.Public Or BindingFlags.Static Or BindingFlags.DeclaredOnly)
                If args.Length > 0 AndAlso Not args.Any(Function(a) m.Name.Contains(a)) Then Continue For
                Try
                    m.Invoke(Nothing, Nothing)
                    passed += 1
                    Console.WriteLine("PASS " & t.Name & "." & m.Name)
                Catch ex As TargetInvocationException
                    failed += 1
                    Console.WriteLine("FAIL " & t.Name & "." & m.Name & ": " & ex.InnerException.ToString())
                End Try
            Next
        Next
        service.Kill()
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0 AndAlso passed > 0, 0, 1)
    End Function

    ''' <summary>Opens a host and closes it, as StartTests.ClosingEndsTheDriverAndTheHost runs it.</summary>
    Private Shared Function CloseHost() As Integer
        Dim window As New WordHost.HostForm("WRepPro.dll")
        window.Show()
        Application.DoEvents()
        window.Close()
        Return 3
    End Function

    ''' <summary>Starts the service stand-in on 127.0.0.1 and waits until it listens.</summary>
    Private Shared Sub StartService()
        Dim info As New ProcessStartInfo("mono", "service/RecogService.exe 5123 " & Utterances) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        service = Process.Start(info)
        Do Until service.StandardOutput.ReadLine().StartsWith("listening")
        Loop
    End Sub

    ''' <summary>The file the service stand-in takes its utterances from.</summary>
    Public Shared ReadOnly Utterances As String = Path.Combine(Path.GetTempPath(), "wreppro-utterances.txt")

    Public Shared Sub Check(condition As Boolean, what As String)
        If Not condition Then Throw New Exception("expected: " & what)
    End Sub

    Public Shared Function WaitUntil(condition As Func(Of Boolean), Optional seconds As Double = 20) As Boolean
        Dim until = DateTime.Now.AddSeconds(seconds)
        Do Until condition()
            If DateTime.Now > until Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Runs action and answers each message box it shows, in order, with answers (then OK);
    ''' returns the boxes' texts. Other dialogs it shows are handed to OnDialog.
    ''' </summary>
    Public Shared Function Boxes(action As Action, ParamArray answers As DialogResult()) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form)().ToArray()
                                       If Not f.Visible Then Continue For
                                       If f.GetType().Name <> "MessageBoxForm" Then
                                           If f.Modal AndAlso OnDialog IsNot Nothing Then OnDialog(f)
                                           Continue For
                                       End If
                                       texts.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                                       f.DialogResult = If(texts.Count <= answers.Length, answers(texts.Count - 1), DialogResult.OK)
                                       f.Close()
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
        End Try
        Return texts
    End Function

    ''' <summary>Presses keys in the host window.</summary>
    Public Shared Sub Press(keys As Keys)
        GetType(WordHost.HostForm).GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Host, New Object() {New Message, keys})
    End Sub

    ''' <summary>What Boxes does with a dialog other than a message box.</summary>
    Public Shared OnDialog As Action(Of Form)

    ''' <summary>Replaces the document's text, as a user typing it would.</summary>
    Public Shared Sub Type(text As String)
        Host.Application.ActiveDocument.SetTyped(text)
    End Sub

    Public Shared ReadOnly Property DocumentText As String
        Get
            Return Host.Application.ActiveDocument.Content
        End Get
    End Property
End Class
