' Stand-in of the add-in runtime's ribbon types (Microsoft.Office.Tools.Ribbon): only the members the
' add-in's ribbon uses. Each control owns the WinForms control that the host window shows, so Label,
' Enabled, Visible, Checked and Text show at once; a click raises Click, and an exception that
' escapes an add-in handler is caught and logged, as the word processor does.
Imports System.ComponentModel

Namespace Microsoft.Office.Tools.Ribbon

    Public Class RibbonControlEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonFactory
        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function
        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function
        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function
        Public Function CreateRibbonToggleButton() As RibbonToggleButton
            Return New RibbonToggleButton
        End Function
        Public Function CreateRibbonCheckBox() As RibbonCheckBox
            Return New RibbonCheckBox
        End Function
        Public Function CreateRibbonComboBox() As RibbonComboBox
            Return New RibbonComboBox
        End Function
        Public Function CreateRibbonLabel() As RibbonLabel
            Return New RibbonLabel
        End Function
        Public Function CreateRibbonSeparator() As RibbonSeparator
            Return New RibbonSeparator
        End Function
        Public Function CreateRibbonDropDownItem() As RibbonDropDownItem
            Return New RibbonDropDownItem
        End Function
    End Class

    Public Class RibbonDropDownItem
        Public Property Label As String
    End Class

    ''' <summary>A ribbon control and the WinForms control that shows it.</summary>
    Public MustInherit Class RibbonControl
        Public ReadOnly Control As Control
        Public Property Name As String

        Protected Sub New(control As Control)
            Me.Control = control
            control.AutoSize = True
            control.Margin = New Padding(3)
        End Sub

        Public Overridable Property Label As String
            Get
                Return Control.Text
            End Get
            Set(value As String)
                Control.Text = value
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return Control.Enabled
            End Get
            Set(value As Boolean)
                Control.Enabled = value
            End Set
        End Property

        ''' <summary>The control's own setting, whether or not its group is shown now.</summary>
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Control.Visible = value
            End Set
        End Property
        Private _visible As Boolean = True

        ''' <summary>
        ''' These are stored but never used for display, so no image is drawn and the label shows
        ''' even when ShowLabel is False, unlike the runtime's ribbon.
        ''' </summary>
        Public Property ControlSize As Global.Microsoft.Office.Core.RibbonControlSize
        Public Property Image As Image
        Public Property ShowImage As Boolean
        Public Property ShowLabel As Boolean = True
        Public Property SizeString As String

        Friend Shared Sub Guard(handler As Action)
            Try
                handler()
            Catch ex As Exception
                Console.Error.WriteLine("add-in handler failed: " & ex.ToString())
            End Try
        End Sub
    End Class

    Public Class RibbonButton
        Inherits RibbonControl
        Public Event Click As EventHandler(Of RibbonControlEventArgs)

        Public Sub New()
            MyClass.New(New Button)
        End Sub

        Protected Sub New(control As Control)
            MyBase.New(control)
            AddHandler control.Click, Sub() PerformClick()
        End Sub

        ''' <summary>Raises Click as a user's click does; a test may also click a hidden control.</summary>
        Public Overridable Sub PerformClick()
            Guard(Sub() RaiseEvent Click(Me, New RibbonControlEventArgs))
        End Sub
    End Class

    Public Class RibbonToggleButton
        Inherits RibbonButton

        Public Sub New()
            MyBase.New(New CheckBox With {.Appearance = Appearance.Button, .AutoCheck = False})
        End Sub

        Public Property Checked As Boolean
            Get
                Return DirectCast(Control, CheckBox).Checked
            End Get
            Set(value As Boolean)
                DirectCast(Control, CheckBox).Checked = value
            End Set
        End Property

        Public Overrides Sub PerformClick()
            Checked = Not Checked
            MyBase.PerformClick()
        End Sub
    End Class

    Public Class RibbonCheckBox
        Inherits RibbonToggleButton

        Public Sub New()
            DirectCast(Control, CheckBox).Appearance = Appearance.Normal
        End Sub
    End Class

    Public Class RibbonLabel
        Inherits RibbonControl
        Public Sub New()
            MyBase.New(New Label)
        End Sub
    End Class

    Public Class RibbonSeparator
        Inherits RibbonControl
        Public Sub New()
            MyBase.New(New Label With {.BorderStyle = BorderStyle.Fixed3D, .AutoSize = False, .Width = 2, .Height = 60})
            Control.AutoSize = False
        End Sub
    End Class

    Public Class RibbonComboBox
        Inherits RibbonControl
        Private ReadOnly box As New ComboBox With {.Width = 70}
        Private ReadOnly caption As Label

        Public Sub New()
            MyBase.New(New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .WrapContents = False})
            caption = New Label With {.AutoSize = True}
            Control.Controls.Add(caption)
            Control.Controls.Add(box)
        End Sub

        Public ReadOnly Property Items As New ItemList(box)

        Public Overrides Property Label As String
            Get
                Return caption.Text
            End Get
            Set(value As String)
                caption.Text = value
            End Set
        End Property

        Public Property Text As String
            Get
                Return box.Text
            End Get
            Set(value As String)
                box.Text = value
            End Set
        End Property

        Public Class ItemList
            Private ReadOnly box As ComboBox
            Friend Sub New(box As ComboBox)
                Me.box = box
            End Sub
            ''' <summary>
            ''' Only Add is offered, and it copies the item's Label as it is now, so a later change
            ''' to that item's Label does not show, unlike the runtime's Items list of
            ''' RibbonDropDownItem.
            ''' </summary>
            Public Sub Add(item As RibbonDropDownItem)
                box.Items.Add(item.Label)
            End Sub
        End Class
    End Class

    ''' <summary>A tab or a group: a titled box whose controls flow from left to right.</summary>
    Public MustInherit Class RibbonContainer
        Inherits RibbonControl
        Protected ReadOnly panel As New FlowLayoutPanel With {.Location = New Point(3, 16), .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .WrapContents = False}

        Protected Sub New(box As GroupBox)
            MyBase.New(box)
            box.AutoSizeMode = AutoSizeMode.GrowAndShrink
            box.Controls.Add(panel)
        End Sub

        ''' <summary>
        ''' These three do nothing here, unlike the runtime's, which hold back layout until it
        ''' resumes, so each control added in between shows and lays out at once.
        ''' </summary>
        Public Sub SuspendLayout()
        End Sub
        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub
        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonGroup
        Inherits RibbonContainer

        Public Sub New()
            MyBase.New(New GroupBox)
            Items = New ControlList(panel)
        End Sub

        Public ReadOnly Property Items As ControlList
    End Class

    Public Class ControlList
        Inherits List(Of RibbonControl)
        Private ReadOnly panel As Control

        Friend Sub New(panel As Control)
            Me.panel = panel
        End Sub

        Public Shadows Sub Add(item As RibbonControl)
            MyBase.Add(item)
            panel.Controls.Add(item.Control)
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonContainer

        Public Sub New()
            MyBase.New(New GroupBox With {.Dock = DockStyle.Top})
            Groups = New ControlList(panel)
        End Sub

        Public ReadOnly Property Groups As ControlList
    End Class

    ''' <summary>The base of a ribbon: its tabs and the Load and Close events the runtime raises.</summary>
    Public Class RibbonBase
        Inherits Component
        Public Event Load As EventHandler(Of RibbonUIEventArgs)
        Public Event Close As EventHandler

        Public Sub New(factory As RibbonFactory)
            Me.Factory = factory
        End Sub

        Public ReadOnly Property Factory As RibbonFactory
        Public ReadOnly Property Tabs As New List(Of RibbonTab)
        Public Property Name As String
        Public Property RibbonType As String

        Friend Sub RaiseLoad()
            RibbonControl.Guard(Sub() RaiseEvent Load(Me, New RibbonUIEventArgs))
        End Sub

        Friend Sub RaiseClose()
            RibbonControl.Guard(Sub() RaiseEvent Close(Me, EventArgs.Empty))
        End Sub
    End Class

    ''' <summary>The add-in's ribbons, found by type.</summary>
    Public Class RibbonCollectionBase
        Private ReadOnly ribbons As IEnumerable(Of RibbonBase)

        Public Sub New(ribbons As IEnumerable(Of RibbonBase))
            Me.ribbons = ribbons
        End Sub

        Protected Function GetRibbon(Of T As RibbonBase)() As T
            Return ribbons.OfType(Of T)().FirstOrDefault()
        End Function
    End Class
End Namespace
