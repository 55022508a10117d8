' Stand-in for the host's MyXPButton control assembly: a Button with the style properties the designer files set
' (they are kept, not painted).

Namespace MyXPButton

    Public Class MyXPButton
        Inherits Button

        Public Property AdjustImageLocation As Point
        Public Property BtnShape As emunType.BtnShape
        Public Property BtnStyle As emunType.XPStyle
        Public Property ButtonColorA As Color
        Public Property ButtonColorB As Color
    End Class

    Public Class emunType
        Public Enum BtnShape
            Rectangle
        End Enum

        Public Enum XPStyle
            [Default]
            DefaultStyle
            NotSet
            OliveGreen
            OrangeOrYellow
            OrangeWhith
            RedOrRose
            Silver
            Style1
            VistaToolBar
        End Enum
    End Class

End Namespace
