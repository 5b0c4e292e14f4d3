' Stand-in for InputMan's bars (GrapeCity.Win.Bars) used by the player pane: a track bar whose
' thumbs raise ThumbValueChanged, and a progress bar with a Decimal value.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace GrapeCity.Win.Bars

    ''' <summary>
    ''' One thumb of a GcTrackBar. Its value stays within the bar's range; a change raises the bar's
    ''' ThumbValueChanged.
    ''' </summary>
    Public Class Thumb
        Friend Owner As GcTrackBar
        Private _value As Integer
        Private _customImage As Image

        Public Property Name As String
        Public Property ToolTip As String

        Public Property Value As Integer
            Get
                Return _value
            End Get
            Set(value As Integer)
                If Owner IsNot Nothing Then value = Math.Max(Owner.Minimum, Math.Min(Owner.Maximum, value))
                If value = _value Then Return
                _value = value
                If Owner IsNot Nothing Then Owner.OnThumbValueChanged()
            End Set
        End Property

        ''' <summary>
        ''' Drawn in place of the plain handle, scaled down to the bar's height.
        ''' </summary>
        Public Property CustomImage As Image
            Get
                Return _customImage
            End Get
            Set(value As Image)
                _customImage = value
                If Owner IsNot Nothing Then Owner.Invalidate()
            End Set
        End Property
    End Class

    Public Class ThumbCollection
        Inherits Collection(Of Thumb)

        Private ReadOnly _owner As GcTrackBar

        Friend Sub New(owner As GcTrackBar)
            _owner = owner
        End Sub

        Public Sub AddRange(thumbs As Thumb())
            For Each t In thumbs
                Add(t)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Thumb)
            item.Owner = _owner
            MyBase.InsertItem(index, item)
            _owner.Invalidate()
        End Sub
    End Class

    Public Class ThumbValueChangedEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>
    ''' A horizontal track bar: a groove with tick marks, the thumbs and, with ShowButtons, a decrease
    ''' and an increase button at the ends. Pressing on the groove moves the nearest thumb there and
    ''' dragging follows the mouse; the end buttons step it by SmallChange. MouseUp comes after the
    ''' last move.
    ''' </summary>
    Public Class GcTrackBar
        Inherits Control
        Implements ISupportInitialize

        ' Half the width of a plain thumb: how far the ends of the range lie inside the groove's ends.
        Private Const Inset As Integer = 6
        ' Room kept above or below the thumbs for tick marks.
        Private Const TickRoom As Integer = 5

        Private _minimum As Integer = 0
        Private _maximum As Integer = 10
        Private _dragged As Thumb

        Public Event ThumbValueChanged As EventHandler(Of ThumbValueChangedEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            Thumbs = New ThumbCollection(Me)
        End Sub

        Public ReadOnly Property Thumbs As ThumbCollection
        Public Property SmallChange As Integer = 1
        Public Property LargeChange As Integer = 5
        Public Property TickFrequency As Integer = 1
        Public Property TickStyle As TickStyle = TickStyle.BottomRight
        Public Property TickTextStyle As TickStyle = TickStyle.None
        Public Property ShowButtons As Boolean
        Public Property DecreaseButtonImage As Image
        Public Property IncreaseButtonImage As Image
        Public Property ShowToolTip As Boolean = True
        Public Property ShowToolTipByTouch As Boolean = True
        Public Property FlatStyle As Common.FlatStyleEx = Common.FlatStyleEx.Standard

        Public Property Minimum As Integer
            Get
                Return _minimum
            End Get
            Set(value As Integer)
                _minimum = value
                Invalidate()
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return _maximum
            End Get
            Set(value As Integer)
                _maximum = value
                Invalidate()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Friend Sub OnThumbValueChanged()
            Invalidate()
            RaiseEvent ThumbValueChanged(Me, New ThumbValueChangedEventArgs())
        End Sub

        Private ReadOnly Property ButtonWidth As Integer
            Get
                Return If(ShowButtons, Height, 0)
            End Get
        End Property

        ''' <summary>
        ''' The x of a value on the groove: Minimum at the left end, Maximum at the right.
        ''' </summary>
        Private Function XOf(value As Integer) As Single
            Dim left = ButtonWidth + Inset
            If _maximum = _minimum Then Return left
            Return left + CSng(value - _minimum) / (_maximum - _minimum) * (Width - 2 * left)
        End Function

        Private Function ValueAt(x As Integer) As Integer
            Dim left = ButtonWidth + Inset
            Return _minimum + CInt((x - left) / Math.Max(1, Width - 2 * left) * (_maximum - _minimum))
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            If e.Button = MouseButtons.Left AndAlso Thumbs.Count > 0 Then
                Dim nearest = Thumbs.OrderBy(Function(t) Math.Abs(XOf(t.Value) - e.X)).First()
                If e.X < ButtonWidth Then
                    nearest.Value -= SmallChange
                ElseIf e.X >= Width - ButtonWidth Then
                    nearest.Value += SmallChange
                Else
                    _dragged = nearest
                    _dragged.Value = ValueAt(e.X)
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If _dragged IsNot Nothing Then _dragged.Value = ValueAt(e.X)
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            If _dragged IsNot Nothing Then _dragged.Value = ValueAt(e.X)
            _dragged = Nothing
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnEnabledChanged(e As EventArgs)
            Invalidate()
            MyBase.OnEnabledChanged(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics
            Dim ticksTop = TickStyle = TickStyle.TopLeft OrElse TickStyle = TickStyle.Both
            Dim ticksBottom = TickStyle = TickStyle.BottomRight OrElse TickStyle = TickStyle.Both
            Dim top = If(ticksTop, TickRoom, 1)
            Dim bottom = Height - If(ticksBottom, TickRoom, 1)
            Dim middle = (top + bottom) \ 2
            Dim b = ButtonWidth

            g.FillRectangle(SystemBrushes.Window, b + 2, middle - 2, Width - 2 * b - 4, 4)
            g.DrawRectangle(SystemPens.ControlDark, b + 2, middle - 2, Width - 2 * b - 5, 4)
            If TickFrequency > 0 AndAlso TickStyle <> TickStyle.None Then
                For v = _minimum To _maximum Step TickFrequency
                    Dim x = XOf(v)
                    If ticksTop Then g.DrawLine(SystemPens.ControlDark, x, 0, x, TickRoom - 2)
                    If ticksBottom Then g.DrawLine(SystemPens.ControlDark, x, Height - TickRoom + 1, x, Height - 1)
                Next
            End If
            If ShowButtons Then
                DrawEndButton(g, New Rectangle(0, 0, b, Height), DecreaseButtonImage, "-")
                DrawEndButton(g, New Rectangle(Width - b, 0, b, Height), IncreaseButtonImage, "+")
            End If

            For Each t In Thumbs
                Dim x = XOf(t.Value)
                If t.CustomImage IsNot Nothing Then
                    Dim h = Math.Min(t.CustomImage.Height, bottom - top)
                    Dim w = t.CustomImage.Width * h \ Math.Max(1, t.CustomImage.Height)
                    g.DrawImage(t.CustomImage, x - w / 2.0F, middle - h / 2.0F, w, h)
                Else
                    Dim r = New RectangleF(x - Inset + 1, top, 2 * Inset - 2, bottom - top - 1)
                    g.FillRectangle(If(Enabled, SystemBrushes.ControlLightLight, SystemBrushes.Control), r)
                    g.DrawRectangle(If(Enabled, SystemPens.ControlDarkDark, SystemPens.ControlDark), r.X, r.Y, r.Width, r.Height)
                End If
            Next
        End Sub

        Private Sub DrawEndButton(g As Graphics, r As Rectangle, image As Image, text As String)
            ControlPaint.DrawButton(g, r, If(Enabled, ButtonState.Normal, ButtonState.Inactive))
            If image IsNot Nothing Then
                r.Inflate(-3, -3)
                g.DrawImage(image, r)
            Else
                TextRenderer.DrawText(g, text, Font, r, If(Enabled, ForeColor, SystemColors.GrayText))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Continuous fills the bar; Equalized draws the fill as equal blocks, like a level meter.
    ''' </summary>
    Public Enum ProgressStyle
        Continuous
        Equalized
    End Enum

    ''' <summary>
    ''' A progress bar from 0 to a Decimal Maximum, filled in FillColor up to Value.
    ''' </summary>
    Public Class GcProgressBar
        Inherits Control

        Private Const Block As Integer = 6

        Private _value As Decimal
        Private _maximum As Decimal = 100
        Private _style As ProgressStyle

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property [Step] As Decimal = 10
        Public Property FillColor As Color = SystemColors.Highlight
        Public Property DisabledForeColor As Color = SystemColors.GrayText
        Public Property DisplayTextFormat As String = ""
        Public Property BorderStyle As BorderStyle = BorderStyle.FixedSingle
        Public Property FlatStyle As FlatStyle = FlatStyle.Standard

        Public Property Value As Decimal
            Get
                Return _value
            End Get
            Set(value As Decimal)
                _value = value
                Invalidate()
            End Set
        End Property

        Public Property Maximum As Decimal
            Get
                Return _maximum
            End Get
            Set(value As Decimal)
                _maximum = value
                Invalidate()
            End Set
        End Property

        Public Property Style As ProgressStyle
            Get
                Return _style
            End Get
            Set(value As ProgressStyle)
                _style = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim filled = If(_maximum > 0, CInt(Math.Max(0D, Math.Min(1D, _value / _maximum)) * Width), 0)
            Using brush As New SolidBrush(FillColor)
                If _style = ProgressStyle.Equalized Then
                    For x = 1 To filled - 1 Step Block + 2
                        e.Graphics.FillRectangle(brush, x, 1, Math.Min(Block, filled - x), Height - 2)
                    Next
                Else
                    e.Graphics.FillRectangle(brush, 0, 0, filled, Height)
                End If
            End Using
            If BorderStyle <> BorderStyle.None Then ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
        End Sub
    End Class

End Namespace
