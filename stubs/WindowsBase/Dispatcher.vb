' Stand-in for WindowsBase's Dispatcher (Mono's BeginInvoke(Delegate, Object()) throws
' NotImplementedException): queues work to the SynchronizationContext of the thread it belongs to.
Imports System.Runtime.ExceptionServices
Imports System.Reflection

Namespace System.Windows.Threading

    ''' <summary>
    ''' The work queue of one thread. On a Windows Forms UI thread the context is its
    ''' WindowsFormsSynchronizationContext, so queued work runs in the message loop (or DoEvents).
    ''' </summary>
    Public NotInheritable Class Dispatcher

        <ThreadStatic> Private Shared _current As Dispatcher
        Private ReadOnly _context As SynchronizationContext

        Private Sub New(ByVal context As SynchronizationContext)
            _context = context
        End Sub

        ''' <summary>The dispatcher of the calling thread, created on first use.</summary>
        Public Shared ReadOnly Property CurrentDispatcher As Dispatcher
            Get
                If _current Is Nothing Then
                    If SynchronizationContext.Current Is Nothing Then
                        Throw New InvalidOperationException("This thread has no SynchronizationContext.")
                    End If
                    _current = New Dispatcher(SynchronizationContext.Current)
                End If
                Return _current
            End Get
        End Property

        ''' <summary>
        ''' Queues method with args on the dispatcher's thread and returns at once. An exception
        ''' from method is raised there as itself.
        ''' </summary>
        Public Sub BeginInvoke(ByVal method As [Delegate], ByVal ParamArray args As Object())
            _context.Post(
                Sub(state)
                    Try
                        method.DynamicInvoke(args)
                    Catch ex As TargetInvocationException
                        ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                    End Try
                End Sub, Nothing)
        End Sub
    End Class

End Namespace
