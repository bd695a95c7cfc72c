Public Class LockBitmap
    Implements IDisposable
    Public Sub New(bitmap As Bitmap)
    End Sub
    Public Sub LockBits()
    End Sub
    Public Sub SetPixel(x As Integer, y As Integer, color As Color)
    End Sub
    Public Sub UnlockBits()
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
