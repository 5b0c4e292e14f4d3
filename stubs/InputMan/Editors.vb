' Stand-in for InputMan's editors (GrapeCity.Win.Editors) used by the player pane: a text box, a
' time editor whose text is its TimeSpan value written out by its fields, and the shortcut component.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports GrapeCity.Win.Editors.Fields

Namespace GrapeCity.Win.Editors

    Public Enum FlatStyleEx
        Flat = 0
        Popup = 1
        Standard = 2
    End Enum

    ''' <summary>
    ''' Clock: a spin adds to the whole time, carrying into the next field.
    ''' </summary>
    Public Enum DateSpinMode
        Clock
    End Enum

    Public Class GcTextBox
        Inherits TextBox
        Implements ISupportInitialize

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property FlatStyle As FlatStyleEx = FlatStyleEx.Standard

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>
    ''' The keyboard shortcut component; the pane sets no shortcuts on it.
    ''' </summary>
    Public Class GcShortcut
        Inherits Component

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub
    End Class

    ''' <summary>
    ''' How the Up and Down keys change a GcTime: by IncrementValue and, with Wrap, from one end of the
    ''' range round to the other (otherwise they stop at the end).
    ''' </summary>
    Public Class TimeSpin
        Public Property IncrementValue As TimeSpan = TimeSpan.FromSeconds(1)
        Public Property SpinMode As DateSpinMode = DateSpinMode.Clock
        Public Property Wrap As Boolean = True
    End Class

    ''' <summary>
    ''' A time editor on a TextBox. Its Text is Value written out by its fields (hour, ":", minute,
    ''' ":", second gives hh:mm:ss); Value is kept within MinValue and MaxValue, and ValueChanged is
    ''' raised when it changes. Typed text is read back on Enter or on leaving the box.
    ''' </summary>
    Public Class GcTime
        Inherits TextBox
        Implements ISupportInitialize

        Private _value As TimeSpan? = TimeSpan.Zero
        Private _contentAlignment As System.Drawing.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft

        Public Event ValueChanged As EventHandler

        Public Sub New(container As IContainer)
            container.Add(Me)
            Fields = New DateFieldCollection(Me)
            AutoSize = False
        End Sub

        Public ReadOnly Property Fields As DateFieldCollection
        Public ReadOnly Property Spin As New TimeSpin()
        Public Property MinValue As TimeSpan = TimeSpan.Zero
        Public Property MaxValue As TimeSpan = New TimeSpan(23, 59, 59)
        Public Property FlatStyle As FlatStyleEx = FlatStyleEx.Standard

        Public Property Value As TimeSpan?
            Get
                Return _value
            End Get
            Set(value As TimeSpan?)
                If value.HasValue Then value = TimeSpan.FromTicks(Math.Max(MinValue.Ticks, Math.Min(MaxValue.Ticks, value.Value.Ticks)))
                Dim changed = Not Nullable.Equals(value, _value)
                _value = value
                ShowValue()
                If changed Then RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>
        ''' Vertical placement is the text box's own; the horizontal part sets TextAlign.
        ''' </summary>
        Public Property ContentAlignment As System.Drawing.ContentAlignment
            Get
                Return _contentAlignment
            End Get
            Set(value As System.Drawing.ContentAlignment)
                _contentAlignment = value
                Select Case value
                    Case System.Drawing.ContentAlignment.TopCenter, System.Drawing.ContentAlignment.MiddleCenter, System.Drawing.ContentAlignment.BottomCenter
                        TextAlign = HorizontalAlignment.Center
                    Case System.Drawing.ContentAlignment.TopRight, System.Drawing.ContentAlignment.MiddleRight, System.Drawing.ContentAlignment.BottomRight
                        TextAlign = HorizontalAlignment.Right
                    Case Else
                        TextAlign = HorizontalAlignment.Left
                End Select
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Friend Sub ShowValue()
            Text = If(_value.HasValue, String.Concat(Fields.Select(Function(f) f.Format(_value.Value))), "")
        End Sub

        ''' <summary>
        ''' The digit groups of the typed text, in order, are the number fields' values; text that does
        ''' not have one group per number field is replaced by the value again.
        ''' </summary>
        Private Sub ReadText()
            Dim numbers = Regex.Matches(Text, "\d+")
            Dim units = Fields.Where(Function(f) f.Unit > 0).ToList()
            If units.Count = 0 OrElse numbers.Count <> units.Count Then
                ShowValue()
                Return
            End If
            Value = TimeSpan.FromSeconds(Enumerable.Range(0, units.Count).Sum(Function(i) CLng(numbers(i).Value) * units(i).Unit))
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If Me.ReadOnly Then Return
            Select Case e.KeyCode
                Case Keys.Enter
                    ReadText()
                Case Keys.Up, Keys.Down
                    Dim t = Value.GetValueOrDefault() + If(e.KeyCode = Keys.Up, Spin.IncrementValue, Spin.IncrementValue.Negate())
                    If Spin.Wrap AndAlso t > MaxValue Then t = MinValue
                    If Spin.Wrap AndAlso t < MinValue Then t = MaxValue
                    Value = t
                    e.Handled = True
            End Select
        End Sub

        Protected Overrides Sub OnLeave(e As EventArgs)
            If Not Me.ReadOnly Then ReadText()
            MyBase.OnLeave(e)
        End Sub
    End Class

End Namespace

Namespace GrapeCity.Win.Editors.Fields

    ''' <summary>
    ''' One part of a GcTime's text: a number field (hour, minute, second) or literal text.
    ''' </summary>
    Public MustInherit Class DateField
        ' Seconds one unit of a number field stands for; 0 for literal text.
        Friend ReadOnly Unit As Integer

        Friend Sub New(unit As Integer)
            Me.Unit = unit
        End Sub

        Friend MustOverride Function Format(value As TimeSpan) As String
    End Class

    Public Class DateHourField
        Inherits DateField

        Public Sub New()
            MyBase.New(3600)
        End Sub

        Friend Overrides Function Format(value As TimeSpan) As String
            Return value.Hours.ToString("00")
        End Function
    End Class

    Public Class DateMinuteField
        Inherits DateField

        Public Sub New()
            MyBase.New(60)
        End Sub

        Friend Overrides Function Format(value As TimeSpan) As String
            Return value.Minutes.ToString("00")
        End Function
    End Class

    Public Class DateSecondField
        Inherits DateField

        Public Sub New()
            MyBase.New(1)
        End Sub

        Friend Overrides Function Format(value As TimeSpan) As String
            Return value.Seconds.ToString("00")
        End Function
    End Class

    Public Class DateLiteralField
        Inherits DateField

        Public Sub New()
            MyBase.New(0)
        End Sub

        Public Property Text As String = ""

        Friend Overrides Function Format(value As TimeSpan) As String
            Return Text
        End Function
    End Class

    ''' <summary>
    ''' The fields of a GcTime; adding one rewrites the editor's text.
    ''' </summary>
    Public Class DateFieldCollection
        Inherits Collection(Of DateField)

        Private ReadOnly _owner As GcTime

        Friend Sub New(owner As GcTime)
            _owner = owner
        End Sub

        Public Sub AddRange(fields As DateField())
            For Each f In fields
                Add(f)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As DateField)
            MyBase.InsertItem(index, item)
            _owner.ShowValue()
        End Sub
    End Class

End Namespace
