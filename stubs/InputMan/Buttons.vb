' Stand-in for InputMan's button and label (GrapeCity.Win.Buttons) used by the player pane: a
' WinForms Button and Label with the InputMan style properties.
Namespace GrapeCity.Win.Buttons

    Public Class GcButton
        Inherits Button

        ''' <summary>
        ''' The WinForms flat style of the same name.
        ''' </summary>
        Public Shadows Property FlatStyle As Common.FlatStyleEx
            Get
                Return CType(MyBase.FlatStyle, Common.FlatStyleEx)
            End Get
            Set(value As Common.FlatStyleEx)
                MyBase.FlatStyle = CType(value, System.Windows.Forms.FlatStyle)
            End Set
        End Property
    End Class

    Public Class GcLabel
        Inherits Label

        Private _textHAlign As Common.TextHAlign

        Public Property TextHAlign As Common.TextHAlign
            Get
                Return _textHAlign
            End Get
            Set(value As Common.TextHAlign)
                _textHAlign = value
                TextAlign = If(value = Common.TextHAlign.Far, ContentAlignment.TopRight, ContentAlignment.TopLeft)
            End Set
        End Property
    End Class

End Namespace
