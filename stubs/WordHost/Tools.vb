' Stand-in of the add-in runtime (Microsoft.Office.Tools, Microsoft.Office.Core): the add-in base
' class, the factory and the task panes, with only the members the add-in uses. The host window
' (HostForm) hands the add-in its services and shows the panes.
Imports Microsoft.Office.Tools.Ribbon

Namespace Microsoft.Office.Core
    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum

    Public Enum MsoCTPDockPosition
        msoCTPDockPositionLeft = 0
        msoCTPDockPositionTop = 1
        msoCTPDockPositionRight = 2
        msoCTPDockPositionBottom = 3
        msoCTPDockPositionFloating = 4
    End Enum
End Namespace

Namespace Microsoft.Office.Tools.Word
    Public Class Factory
        Private ReadOnly ribbonFactory As New RibbonFactory

        Public Function GetRibbonFactory() As RibbonFactory
            Return ribbonFactory
        End Function
    End Class
End Namespace

Namespace Microsoft.Office.Tools

    ''' <summary>The base of an add-in: the runtime creates it, initializes it and asks for its ribbons.</summary>
    Public MustInherit Class AddInBase
        Private ReadOnly host As IServiceProvider
        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Protected Sub New(factory As Word.Factory, serviceProvider As IServiceProvider)
            host = serviceProvider
        End Sub

        ''' <summary>An object of the host, such as its Application or its task panes.</summary>
        Protected Function GetHostItem(Of T)() As T
            Return CType(host.GetService(GetType(T)), T)
        End Function

        Protected Overridable Sub Initialize()
        End Sub

        Protected Overridable Function CreateRibbonObjects() As RibbonBase()
            Return New RibbonBase() {}
        End Function

        Friend Function Start() As RibbonBase()
            Initialize()
            Dim ribbons = CreateRibbonObjects()
            RibbonControl.Guard(Sub() RaiseEvent Startup(Me, EventArgs.Empty))
            Return ribbons
        End Function

        Friend Sub [Stop]()
            RibbonControl.Guard(Sub() RaiseEvent Shutdown(Me, EventArgs.Empty))
        End Sub
    End Class

    Public Class CustomTaskPaneCollection
        Private ReadOnly top As Control, bottom As Control

        Friend Sub New(top As Control, bottom As Control)
            Me.top = top
            Me.bottom = bottom
        End Sub

        Public Function Add(control As UserControl, title As String) As CustomTaskPane
            ' Each call builds a new pane that this collection does not keep, unlike the real
            ' collection, which holds the panes it adds.
            Return New CustomTaskPane(control, title, top, bottom)
        End Function
    End Class

    ''' <summary>
    ''' A pane docked above or below the document at its Height, with a title bar whose close button
    ''' hides it; every change of Visible raises VisibleChanged.
    ''' </summary>
    Public Class CustomTaskPane
        Implements IDisposable
        Private ReadOnly frame As New Panel With {.Visible = False, .BorderStyle = BorderStyle.FixedSingle}
        Private ReadOnly top As Control, bottom As Control
        Private _dock As Core.MsoCTPDockPosition = Core.MsoCTPDockPosition.msoCTPDockPositionRight
        Private _visible As Boolean
        Public Event VisibleChanged As EventHandler

        Friend Sub New(control As UserControl, title As String, top As Control, bottom As Control)
            Me.Control = control
            Me.Title = title
            Me.top = top
            Me.bottom = bottom
            Dim bar As New Panel With {.Dock = DockStyle.Top, .Height = 22}
            Dim closeButton As New Button With {.Text = "×", .Dock = DockStyle.Right, .Width = 24, .Name = "ClosePane"}
            AddHandler closeButton.Click, Sub() Visible = False
            bar.Controls.Add(New Label With {.Text = title, .Dock = DockStyle.Fill})
            bar.Controls.Add(closeButton)
            control.Dock = DockStyle.Fill
            frame.Controls.Add(control)
            frame.Controls.Add(bar)
            ' Every position except Bottom puts the pane above the document, so Left, Right and
            ' Floating all show at the top in this stub, while the real runtime docks Left and
            ' Right at the sides and floats Floating.
            DockPosition = Core.MsoCTPDockPosition.msoCTPDockPositionTop
        End Sub

        Public ReadOnly Property Control As UserControl
        Public ReadOnly Property Title As String

        Public Property DockPosition As Core.MsoCTPDockPosition
            Get
                Return _dock
            End Get
            Set(value As Core.MsoCTPDockPosition)
                _dock = value
                frame.Parent = If(value = Core.MsoCTPDockPosition.msoCTPDockPositionBottom, bottom, top)
                frame.Dock = If(value = Core.MsoCTPDockPosition.msoCTPDockPositionBottom, DockStyle.Bottom, DockStyle.Top)
            End Set
        End Property

        Public Property Height As Integer
            Get
                Return frame.Height
            End Get
            Set(value As Integer)
                ' Reading Height back gives 22 more than was set, because the title bar is
                ' counted; the real property returns the pane's own height.
                frame.Height = value + 22
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                If _visible = value Then Return
                _visible = value
                frame.Visible = value
                RibbonControl.Guard(Sub() RaiseEvent VisibleChanged(Me, EventArgs.Empty))
            End Set
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            frame.Parent = Nothing
            frame.Dispose()
        End Sub
    End Class
End Namespace
