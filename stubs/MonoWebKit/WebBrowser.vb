' Stand-in for the browser engine behind Mono's System.Windows.Forms.WebBrowser (no engine is
' installed here): with MONO_BROWSER_ENGINE=webkit Mono creates Mono.WebKit.WebBrowser from the
' assembly mono-webkit and uses it as a Mono.WebBrowser.IWebBrowser. It fetches pages over HTTP and
' raises the load events the WebBrowser control turns into Navigating, Navigated,
' DocumentCompleted and ReadyState; nothing is drawn and no script runs.
Imports System.Reflection
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Activation
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports System.Runtime.Remoting.Services
Imports Mono.WebBrowser
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit

    ''' <summary>
    ''' What Mono creates. Visual Basic can't declare IWebBrowser's CreateNewWindow event (its
    ''' delegate returns a value), so no Visual Basic class can implement IWebBrowser: creating this
    ''' class yields an EngineProxy instead, which is an IWebBrowser and passes its calls to an Engine.
    ''' </summary>
    <EngineProxy>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class EngineProxyAttribute
        Inherits ProxyAttribute

        Public Overrides Function CreateInstance(serverType As Type) As MarshalByRefObject
            Return CType(New EngineProxy().GetTransparentProxy(), MarshalByRefObject)
        End Function
    End Class

    ''' <summary>Calls an IWebBrowser member of the Engine with the same name and parameter types.</summary>
    Public Class EngineProxy
        Inherits RealProxy
        Implements IRemotingTypeInfo

        Private ReadOnly _engine As New Engine

        Public Sub New()
            MyBase.New(GetType(WebBrowser))
        End Sub

        Public Overrides Function Invoke(msg As IMessage) As IMessage
            If TypeOf msg Is IConstructionCallMessage Then
                Return EnterpriseServicesHelper.CreateConstructionReturnMessage(CType(msg, IConstructionCallMessage), CType(GetTransparentProxy(), MarshalByRefObject))
            End If
            Dim c = CType(msg, IMethodCallMessage)
            Try
                Dim member = GetType(Engine).GetMethod(c.MethodName, CType(c.MethodSignature, Type()))
                Return New ReturnMessage(member.Invoke(_engine, c.Args), Nothing, 0, c.LogicalCallContext, c)
            Catch ex As TargetInvocationException
                Return New ReturnMessage(ex.InnerException, c)
            End Try
        End Function

        Public Function CanCastTo(fromType As Type, o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
            Return fromType Is GetType(IWebBrowser)
        End Function

        Public Property TypeName As String Implements IRemotingTypeInfo.TypeName

    End Class

    ''' <summary>The engine: IWebBrowser's members by name, and its Navigation.</summary>
    Public Class Engine
        Implements INavigation

        Private _client As WebClient
        Private _document As Document
        Private _initialized As Boolean

        ' The WebBrowser control calls this from its constructor; True makes it listen to the events.
        Public Function Load(handle As IntPtr, width As Integer, height As Integer) As Boolean
            _initialized = True
            Return True
        End Function

        Public ReadOnly Property Initialized As Boolean
            Get
                Return _initialized
            End Get
        End Property

        ' The loaded page; Nothing while a page loads.
        Public ReadOnly Property Document As IDocument
            Get
                Return _document
            End Get
        End Property

        ' Navigate and Url set arrive here (WebBrowser.Navigation.Go), and Stop.
        Public ReadOnly Property Navigation As INavigation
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

        ' LoadCommited (Navigated, Loaded), ProgressChanged (Interactive), LoadFinished
        ' (DocumentCompleted, Complete). Like a browser's error page, a page that can't be had still
        ' completes, with no elements.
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

        Public Sub Shutdown()
            [Stop]()
        End Sub

        Public Event LoadStarted As LoadStartedEventHandler
        Public Event LoadCommited As LoadCommitedEventHandler
        Public Event ProgressChanged As ProgressChangedEventHandler
        Public Event LoadFinished As LoadFinishedEventHandler

        ' Nothing is drawn and there is no history, input, script or window of its own.
        Public Sub FocusIn(focus As FocusOption)
        End Sub
        Public Sub FocusOut()
        End Sub
        Public Sub Activate()
        End Sub
        Public Sub Deactivate()
        End Sub
        Public Sub Resize(width As Integer, height As Integer)
        End Sub
        Public Sub Render(data As Byte())
        End Sub
        Public Sub Render(html As String)
        End Sub
        Public Sub Render(html As String, uri As String, contentType As String)
        End Sub
        Public Sub ExecuteScript(script As String)
        End Sub
        Public ReadOnly Property Window As IWindow
        Public Property Offline As Boolean

        ' IWebBrowser.CreateNewWindow's accessors: no page opens a window here.
        Public Sub add_CreateNewWindow(value As CreateNewWindowEventHandler)
        End Sub
        Public Sub remove_CreateNewWindow(value As CreateNewWindowEventHandler)
        End Sub

        Public Event KeyDown As NodeEventHandler
        Public Event KeyPress As NodeEventHandler
        Public Event KeyUp As NodeEventHandler
        Public Event MouseClick As NodeEventHandler
        Public Event MouseDoubleClick As NodeEventHandler
        Public Event MouseDown As NodeEventHandler
        Public Event MouseEnter As NodeEventHandler
        Public Event MouseLeave As NodeEventHandler
        Public Event MouseMove As NodeEventHandler
        Public Event MouseUp As NodeEventHandler
        Public Event Focus As EventHandler
        Public Event Alert As AlertEventHandler
        Public Event StatusChanged As StatusChangedEventHandler
        Public Event SecurityChanged As SecurityChangedEventHandler
        Public Event ContextMenuShown As ContextMenuEventHandler
        Public Event NavigationRequested As NavigationRequestedEventHandler

        Private Sub NoOp() Implements INavigation.Home, INavigation.Reload
        End Sub
        Private Sub NoReload([option] As ReloadOption) Implements INavigation.Reload
        End Sub
        Private Sub NoGo(index As Integer) Implements INavigation.Go
        End Sub
        Private Sub NoGo(index As Integer, relative As Boolean) Implements INavigation.Go
        End Sub
        Private Function NoHistory() As Boolean Implements INavigation.Back, INavigation.Forward
            Return False
        End Function
        Private ReadOnly Property NoHistoryToGo As Boolean Implements INavigation.CanGoBack, INavigation.CanGoForward
        Private ReadOnly Property HistoryCount As Integer Implements INavigation.HistoryCount

    End Class

End Namespace
