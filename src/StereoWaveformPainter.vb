Imports System.Drawing.Drawing2D

Public Class StereoWaveformPainter
    Inherits Control
    Public Enum DisplayMode
        Line
        Point
    End Enum
    Public Enum Plotmode
        PlusMinus
        Plus
        Minus
    End Enum
    Public Enum PinchMode
        None
        Sine
        Cosine
        InvMDCT
    End Enum
    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
    End Sub
    Public Property DrawMode As DisplayMode
    Public Property Plot As Plotmode
    Public Property Pinch As PinchMode
    Public Property Gradient As Boolean
    Public Property GradientColor As Color
    Public Property QualityMode As SmoothingMode
    Public Property CompositingMode As CompositingMode
    Public Property CompositingQuality As CompositingQuality
    Public Property InterpolationMode As InterpolationMode
    Public Property PixelOffsetMode As PixelOffsetMode
    Public Property ShowMidLine As Boolean
    Public Sub AddLeftRight(left As Single, right As Single)
    End Sub
End Class
