' Stand-in for InputMan's shared enums (GrapeCity.Win.Common) that the player pane's designer sets.
Namespace GrapeCity.Win.Common

    ''' <summary>
    ''' The look of buttons and bars. The values are those of WinForms FlatStyle.
    ''' </summary>
    Public Enum FlatStyleEx
        Flat = 0
        Popup = 1
        Standard = 2
    End Enum

    ''' <summary>
    ''' Horizontal text alignment: Near is left, Far is right.
    ''' </summary>
    Public Enum TextHAlign
        Near
        Far
    End Enum

End Namespace
