' Stand-in for the browser engine behind Mono's System.Windows.Forms.WebBrowser (no engine is
' installed here): with MONO_BROWSER_ENGINE=webkit Mono creates this class from mono-webkit.
' It fetches pages over HTTP and raises the load events the WebBrowser turns into Navigating,
' Navigated, DocumentCompleted and ReadyState; nothing is drawn and no script runs.
Imports Mono.WebBrowser
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit

    Public Class WebBrowser
        Implements IWebBrowser, INavigation

        Private _client As WebClient
        Private _document As Document
        Private _initialized As Boolean

        ' The WebBrowser control calls this from its constructor; True makes it listen to the events.
        Public Function Load(handle As IntPtr, width As Integer, height As Integer) As Boolean Implements IWebBrowser.Load
            _initialized = True
            Return True
        End Function

        Public ReadOnly Property Initialized As Boolean Implements IWebBrowser.Initialized
            Get
                Return _initialized
            End Get
        End Property

        ' The loaded page; Nothing while a page loads.
        Public ReadOnly Property Document As IDocument Implements IWebBrowser.Document
            Get
                Return _document
            End Get
        End Property

        ' Navigate and Url set arrive here (WebBrowser.Navigation.Go).
        Public ReadOnly Property Navigation As INavigation Implements IWebBrowser.Navigation
            Get
                Return Me
            End Get
        End Property

        Public Sub Go(url As String) Implements INavigation.Go
            Go(url, LoadFlags.None)
        End Sub

        ' LoadStarted now (Navigating, ReadyState Loading); the page is fetched in the background and
        ' the completion runs on the caller's SynchronizationContext, so on the UI thread (its
        ' message loop or Application.DoEvents).
        Public Sub Go(url As String, flags As LoadFlags) Implements INavigation.Go
            [Stop]()
            _document = Nothing
            RaiseEvent LoadStarted(Me, New LoadStartedEventArgs(url, ""))
            _client = New WebClient With {.Encoding = System.Text.Encoding.UTF8}
            AddHandler _client.DownloadStringCompleted, AddressOf Downloaded
            _client.DownloadStringAsync(New Uri(url), url)
        End Sub

        ' Like a browser's error page, a page that can't be had still completes, with no elements.
        Private Sub Downloaded(sender As Object, e As DownloadStringCompletedEventArgs)
            If e.Cancelled OrElse sender IsNot _client Then Return
            _client = Nothing
            Dim url = CStr(e.UserState)
            _document = New Document(url, If(e.Error Is Nothing, e.Result, ""))
            RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(url))
            RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs(1, 1))
            RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(url))
        End Sub

        ' Cancels a load in progress; after DocumentCompleted there is nothing to stop.
        Public Sub [Stop]() Implements INavigation.Stop
            If _client Is Nothing Then Return
            Dim client = _client
            _client = Nothing
            client.CancelAsync()
        End Sub

        Public Sub Shutdown() Implements IWebBrowser.Shutdown
            [Stop]()
        End Sub

        Public Event LoadStarted As LoadStartedEventHandler Implements IWebBrowser.LoadStarted
        Public Event LoadCommited As LoadCommitedEventHandler Implements IWebBrowser.LoadCommited
        Public Event ProgressChanged As ProgressChangedEventHandler Implements IWebBrowser.ProgressChanged
        Public Event LoadFinished As LoadFinishedEventHandler Implements IWebBrowser.LoadFinished

        ' Nothing is drawn and there is no history, input, script or window of its own.
        Private Sub NoOp() Implements IWebBrowser.FocusOut, IWebBrowser.Activate, IWebBrowser.Deactivate, INavigation.Home, INavigation.Reload
        End Sub
        Public Sub FocusIn(focus As FocusOption) Implements IWebBrowser.FocusIn
        End Sub
        Public Sub Resize(width As Integer, height As Integer) Implements IWebBrowser.Resize
        End Sub
        Public Sub Render(data As Byte()) Implements IWebBrowser.Render
        End Sub
        Public Sub Render(html As String) Implements IWebBrowser.Render
        End Sub
        Public Sub ExecuteScript(script As String) Implements IWebBrowser.ExecuteScript
        End Sub
        Public Sub Render(html As String, uri As String, contentType As String) Implements IWebBrowser.Render
        End Sub
        Public Sub Reload([option] As ReloadOption) Implements INavigation.Reload
        End Sub
        Public Sub Go(index As Integer) Implements INavigation.Go
        End Sub
        Public Sub Go(index As Integer, relative As Boolean) Implements INavigation.Go
        End Sub
        Private Function NoHistory() As Boolean Implements INavigation.Back, INavigation.Forward
            Return False
        End Function
        Private ReadOnly Property NoHistoryToGo As Boolean Implements INavigation.CanGoBack, INavigation.CanGoForward
        Public ReadOnly Property HistoryCount As Integer Implements INavigation.HistoryCount
        Public ReadOnly Property Window As IWindow Implements IWebBrowser.Window
        Public Property Offline As Boolean Implements IWebBrowser.Offline

        Public Event KeyDown As NodeEventHandler Implements IWebBrowser.KeyDown
        Public Event KeyPress As NodeEventHandler Implements IWebBrowser.KeyPress
        Public Event KeyUp As NodeEventHandler Implements IWebBrowser.KeyUp
        Public Event MouseClick As NodeEventHandler Implements IWebBrowser.MouseClick
        Public Event MouseDoubleClick As NodeEventHandler Implements IWebBrowser.MouseDoubleClick
        Public Event MouseDown As NodeEventHandler Implements IWebBrowser.MouseDown
        Public Event MouseEnter As NodeEventHandler Implements IWebBrowser.MouseEnter
        Public Event MouseLeave As NodeEventHandler Implements IWebBrowser.MouseLeave
        Public Event MouseMove As NodeEventHandler Implements IWebBrowser.MouseMove
        Public Event MouseUp As NodeEventHandler Implements IWebBrowser.MouseUp
        Public Event Focus As EventHandler Implements IWebBrowser.Focus
        Public Custom Event CreateNewWindow As CreateNewWindowEventHandler Implements IWebBrowser.CreateNewWindow
            AddHandler(value As CreateNewWindowEventHandler)
            End AddHandler
            RemoveHandler(value As CreateNewWindowEventHandler)
            End RemoveHandler
            RaiseEvent(sender As Object, e As CreateNewWindowEventArgs)
            End RaiseEvent
        End Event
        Public Event Alert As AlertEventHandler Implements IWebBrowser.Alert
        Public Event StatusChanged As StatusChangedEventHandler Implements IWebBrowser.StatusChanged
        Public Event SecurityChanged As SecurityChangedEventHandler Implements IWebBrowser.SecurityChanged
        Public Event ContextMenuShown As ContextMenuEventHandler Implements IWebBrowser.ContextMenuShown
        Public Event NavigationRequested As NavigationRequestedEventHandler Implements IWebBrowser.NavigationRequested

    End Class

End Namespace
