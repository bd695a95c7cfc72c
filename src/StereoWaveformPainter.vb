Imports System.Drawing.Drawing2D

''' <summary>
''' A scrolling stereo waveform: each AddLeftRight appends one pixel column, the left channel
''' drawn in the upper half and the right channel in the lower half.
''' </summary>
Public Class StereoWaveformPainter
    Inherits Control

    Public Enum DisplayMode
        Line
        Point
    End Enum

    ' What a column draws in each half: the signed value around the half's centre line, the
    ' magnitude mirrored around that line, or the magnitude rising from the half's bottom edge.
    Public Enum Plotmode
        PlusMinus
        Mirrored
        Magnitude
    End Enum

    ' Windows over the width that scale each column; the order is the Options combo's.
    Public Enum PinchMode
        None
        Sine
        Cosine
        InvMDCT
    End Enum

    ' One column per pixel, oldest first: X is the left value, Y the right.
    Private ReadOnly columns As New List(Of PointF)
    Private repaintPending As Boolean

    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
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
        SyncLock columns
            columns.Add(New PointF(left, right))
            ' Scrolls: the columns past the width drop out on the left.
            If columns.Count > Width Then columns.RemoveRange(0, columns.Count - Width)
        End SyncLock
        ' The audio thread calls this, so the repaint is posted to the UI thread, once per paint.
        If IsHandleCreated AndAlso Not repaintPending Then
            repaintPending = True
            BeginInvoke(New MethodInvoker(AddressOf Invalidate))
        End If
    End Sub

    ' The pinch window's factor at column x: sin(pi x/W), Hann, or the Vorbis power-sine window.
    Private Function PinchAt(x As Integer) As Single
        Dim s As Double = Math.Sin(Math.PI * x / Width)
        Select Case Pinch
            Case PinchMode.Sine
                Return CSng(s)
            Case PinchMode.Cosine
                Return CSng(0.5 - 0.5 * Math.Cos(2 * Math.PI * x / Width))
            Case PinchMode.InvMDCT
                Return CSng(Math.Sin(Math.PI / 2 * s * s))
        End Select
        Return 1
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        repaintPending = False
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = QualityMode
        g.CompositingMode = CompositingMode
        g.CompositingQuality = CompositingQuality
        g.InterpolationMode = InterpolationMode
        g.PixelOffsetMode = PixelOffsetMode
        Dim half As Single = Height / 2.0F
        ' Up to two traces per channel (Mirrored draws both edges): 0, 1 left and 2, 3 right.
        Dim traces As New List(Of List(Of PointF))
        For i As Integer = 0 To 3
            traces.Add(New List(Of PointF))
        Next
        SyncLock columns
            For x As Integer = 0 To columns.Count - 1
                Dim w As Single = PinchAt(x)
                For ch As Integer = 0 To 1
                    Dim v As Single = If(ch = 0, columns(x).X, columns(x).Y) * w
                    Dim middle As Single = ch * half + half / 2
                    Select Case Plot
                        Case Plotmode.PlusMinus
                            traces(ch * 2).Add(New PointF(x, middle - v * half / 2))
                        Case Plotmode.Mirrored
                            traces(ch * 2).Add(New PointF(x, middle - Math.Abs(v) * half / 2))
                            traces(ch * 2 + 1).Add(New PointF(x, middle + Math.Abs(v) * half / 2))
                        Case Plotmode.Magnitude
                            traces(ch * 2).Add(New PointF(x, (ch + 1) * half - Math.Abs(v) * half))
                    End Select
                Next
            Next
        End SyncLock
        Using brush As Brush = If(Gradient, New LinearGradientBrush(ClientRectangle, ForeColor, GradientColor, LinearGradientMode.Vertical), New SolidBrush(ForeColor)),
              pen As New Pen(brush)
            If ShowMidLine Then
                g.DrawLine(pen, 0, half / 2, Width, half / 2)
                g.DrawLine(pen, 0, half * 1.5F, Width, half * 1.5F)
            End If
            For Each trace As List(Of PointF) In traces
                If DrawMode = DisplayMode.Line Then
                    If trace.Count > 1 Then g.DrawLines(pen, trace.ToArray)
                Else
                    For Each p As PointF In trace
                        g.FillRectangle(brush, p.X, p.Y, 1, 1)
                    Next
                End If
            Next
        End Using
    End Sub
End Class
