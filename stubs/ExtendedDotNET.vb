' Stands for ExtendedDotNET.dll, a third-party header panel (not to be had): a plain Panel that
' keeps the style properties the designers set.
Imports System.Drawing.Drawing2D

Namespace ExtendedDotNET.Controls
    Public Enum BorderStyle
        System = 0
        Flat = 1
        Style1 = 2
        Rounded = 3
        Gradient = 4
    End Enum
End Namespace

Namespace ExtendedDotNET.Controls.Panels
    Public Class Panel
        Inherits System.Windows.Forms.Panel
        Public Property Border As Boolean
        Public Property BorderColor As Color
        Public Property BorderWidth As Integer
        Public Property Caption As Boolean
        Public Property CaptionBeginColor As Color
        Public Property CaptionEndColor As Color
        Public Property CaptionGradientDirection As LinearGradientMode
        Public Property CaptionHeight As Integer
        Public Property CaptionText As String
        Public Property CaptionTextAlignment As StringAlignment
        Public Property CaptionTextColor As Color
        Public Property GradientDirection As LinearGradientMode
        Public Property GradientEnd As Color
        Public Property GradientStart As Color
        Public Property IconVisible As Boolean
        Public Property PanelIcon As Icon
        Public Property Style As ExtendedDotNET.Controls.BorderStyle
        Public Property TextAntialias As Boolean

    End Class
End Namespace
