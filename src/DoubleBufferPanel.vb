''' <summary>
''' Panel that paints itself in WM_PAINT through an optimized double buffer, reducing flicker.
''' </summary>
Public Class DoubleBufferPanel
  Inherits Panel
  Public Sub New()
    Me.SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
    Me.UpdateStyles()
  End Sub
End Class
