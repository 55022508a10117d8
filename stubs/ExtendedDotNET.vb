' Stand-in for the host's ExtendedDotNET control assembly: a Panel with the caption/gradient properties the
' designer files set (kept as plain properties, no caption painting).
Imports System.Drawing.Drawing2D

Namespace ExtendedDotNET.Controls

    Public Enum BorderStyle
        None
        Standard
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
        Public Property CaptionText As String = ""
        Public Property CaptionTextAlignment As StringAlignment
        Public Property CaptionTextColor As Color
        Public Property GradientDirection As LinearGradientMode
        Public Property GradientStart As Color
        Public Property GradientEnd As Color
        Public Property IconVisible As Boolean
        Public Property PanelIcon As Image
        Public Property Style As ExtendedDotNET.Controls.BorderStyle
        Public Property TextAntialias As Boolean
    End Class

End Namespace
