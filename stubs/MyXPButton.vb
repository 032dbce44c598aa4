' Stands for MyXPButton.dll, a third-party styled button (not to be had): a plain Button that
' keeps the style properties the designers set.
Namespace MyXPButton
    Public Class emunType
        Public Enum BtnShape
            Rectangle = 0
            Ellipse = 1
        End Enum

        Public Enum XPStyle
            [Default] = 0
            Flat = 1
            XPStyle = 2
            ColorXPStyle = 3
            OliveGreen = 4
            Standard = 5
            Vista = 6
        End Enum
    End Class

    Public Class MyXPButton
        Inherits Button
        Public Property AdjustImageLocation As Point
        Public Property BtnShape As emunType.BtnShape
        Public Property BtnStyle As emunType.XPStyle
        Public Property ButtonColorA As Color
        Public Property ButtonColorB As Color
    End Class
End Namespace
