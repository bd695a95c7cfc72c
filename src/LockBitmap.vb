Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

''' <summary>
''' Fast pixel writes: LockBits copies the bitmap out as 32-bit ARGB, SetPixel writes the copy and
''' UnlockBits copies it back in one go, instead of a GDI+ call per pixel.
''' </summary>
Public Class LockBitmap
    Implements IDisposable

    Private ReadOnly bitmap As Bitmap
    Private data As BitmapData
    Private pixels As Integer()

    Public Sub New(bitmap As Bitmap)
        Me.bitmap = bitmap
    End Sub

    Public Sub LockBits()
        data = bitmap.LockBits(New Rectangle(0, 0, bitmap.Width, bitmap.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        pixels = New Integer((data.Stride \ 4) * bitmap.Height - 1) {}
        Marshal.Copy(data.Scan0, pixels, 0, pixels.Length)
    End Sub

    Public Sub SetPixel(x As Integer, y As Integer, color As Color)
        pixels(y * (data.Stride \ 4) + x) = color.ToArgb()
    End Sub

    Public Sub UnlockBits()
        Marshal.Copy(pixels, 0, data.Scan0, pixels.Length)
        bitmap.UnlockBits(data)
    End Sub

    ' The bitmap is its owner's (FormMain disposes it first): only the pixel copy is let go.
    Public Sub Dispose() Implements IDisposable.Dispose
        pixels = Nothing
        data = Nothing
    End Sub
End Class
