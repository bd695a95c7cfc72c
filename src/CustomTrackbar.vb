Public Class CustomTrackbar
    Inherits Control
    Public Enum ColorSchemas
        MultiWave
    End Enum
    Public Event Scroll As ScrollEventHandler
    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
    End Sub
    Public Sub New(minimum As Double, maximum As Double, value As Double, defaultValue As Double)
    End Sub
    Public Property Minimum As Double
    Public Property Maximum As Double
    Public Property Value As Double
    Public Property SmallChange As Double
    Public Property LargeChange As Double
    Public Property DefaultValue As Double
    Public Property ThumbSize As Integer
    Public Property Orientation As Orientation
    Public Property BarInnerColor As Color
    Public Property BarOuterColor As Color
    Public Property BarPenColor As Color
    Public Property ElapsedInnerColor As Color
    Public Property ElapsedOuterColor As Color
    Public Property ThumbPenColor As Color
    Public Property BorderRoundRectSize As Size
    Public Property ThumbRoundRectSize As Size
    Public Property DrawFocusRectangle As Boolean
    Public Property DrawSemitransparentThumb As Boolean
    Public Property ColorSchema As ColorSchemas
End Class
