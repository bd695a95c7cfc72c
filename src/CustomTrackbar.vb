Imports System.Drawing.Drawing2D

''' <summary>
''' A slider drawn as a rounded bar whose elapsed part, up to the thumb, takes its own colours.
''' Scroll is raised only when the user moves the value; setting Value from code is silent.
''' </summary>
Public Class CustomTrackbar
    Inherits Control

    ''' <summary>
    ''' Each value indexes a row of ThumbColors, and OnPaint reads the row without a check, so a new
    ''' schema needs its own row there.
    ''' </summary>
    Public Enum ColorSchemas
        MultiWave
    End Enum

    ' The thumb's fill (inner, outer) of each schema; the bar colours are properties.
    Private Shared ReadOnly ThumbColors As Color()() = {New Color() {Color.White, Color.FromArgb(131, 138, 146)}}

    ''' <summary>
    ''' Raised only by MoveTo and OnMouseUp; CInt rounds the old and new values to whole numbers, so
    ''' a 1.0 to 1.1 move reports 1 and 1.
    ''' </summary>
    Public Event Scroll As ScrollEventHandler

    Private m_minimum As Double
    Private m_maximum As Double
    Private m_value As Double
    ''' <summary>
    ''' Set by a left press and cleared by any release; only while it is set does mouse movement
    ''' move the value.
    ''' </summary>
    Private dragging As Boolean
    ''' <summary>
    ''' The value at the start of the last press, which OnMouseUp compares against to report the
    ''' press's net change.
    ''' </summary>
    Private pressValue As Double

    ''' <summary>
    ''' UserPaint, AllPaintingInWmPaint and OptimizedDoubleBuffer leave all drawing to OnPaint
    ''' without flicker; ResizeRedraw repaints on resize, and Selectable lets the bar take focus and
    ''' arrow keys.
    ''' </summary>
    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
    End Sub

    Public Sub New(minimum As Double, maximum As Double, value As Double, defaultValue As Double)
        Me.New()
        ' The range fields are set before Value so that the value is clamped into the new range;
        ' DefaultValue is stored as given and never clamped.
        m_minimum = minimum
        m_maximum = maximum
        Me.Value = value
        Me.DefaultValue = defaultValue
    End Sub

    Public Property Minimum As Double
        Get
            Return m_minimum
        End Get
        Set(value As Double)
            m_minimum = value
            ' Re-assigning the value clamps it into the new range and repaints without raising
            ' Scroll.
            Me.Value = m_value
        End Set
    End Property

    Public Property Maximum As Double
        Get
            Return m_maximum
        End Get
        Set(value As Double)
            m_maximum = value
            Me.Value = m_value
        End Set
    End Property

    Public Property Value As Double
        Get
            Return m_value
        End Get
        Set(value As Double)
            ' Maximum is applied first and Minimum last, so Minimum wins in an inverted range:
            ' with range 10..5 and value 7, Min(5, 7) is 5 and Max(10, 5) gives 10.
            m_value = Math.Max(m_minimum, Math.Min(m_maximum, value))
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' SmallChange drives the wheel and arrow keys and is the snap step in ValueAt; at 0 no
    ''' snapping happens and those inputs change nothing.
    ''' </summary>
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

    ''' <summary>
    ''' Pixels along the bar, whereas OnPaint's thickness is the extent across it.
    ''' </summary>
    Private ReadOnly Property Length As Integer
        Get
            Return If(Orientation = Orientation.Horizontal, Width, Height)
        End Get
    End Property

    ''' <summary>
    ''' A box given along and across the bar. Vertical bars run upwards, Minimum at the bottom.
    ''' </summary>
    Private Function Box(along As Single, across As Single, alongSize As Single, acrossSize As Single) As RectangleF
        If Orientation = Orientation.Horizontal Then Return New RectangleF(along, across, alongSize, acrossSize)
        ' Example for a vertical bar: with Height 100, along 0 and alongSize 30, y is 70, so the
        ' box covers the bottom 30 pixels.
        Return New RectangleF(across, Height - along - alongSize, acrossSize, alongSize)
    End Function

    ' The thumb's centre runs from ThumbSize / 2 to Length - ThumbSize / 2.
    Private Function ThumbCentre() As Single
        ' An empty or inverted range puts the thumb at the start and avoids dividing by zero.
        If m_maximum <= m_minimum Then Return ThumbSize / 2.0F
        ' Example: ThumbSize 10, Length 110 and value 1 of 0..2 give 5 + 0.5 × 100 = 55, the bar's
        ' middle.
        Return CSng(ThumbSize / 2 + (m_value - m_minimum) / (m_maximum - m_minimum) * (Length - ThumbSize))
    End Function

    Private Function ValueAt(p As Point) As Double
        Dim along As Double = If(Orientation = Orientation.Horizontal, p.X, Height - p.Y)
        ' This inverts ThumbCentre, so pixel 55 of the example there gives 1.0. Math.Max(1, …)
        ' guards a bar no longer than the thumb. The result is not clamped here; the Value setter
        ' clamps it.
        Dim v As Double = m_minimum + (along - ThumbSize / 2) / Math.Max(1, Length - ThumbSize) * (m_maximum - m_minimum)
        ' Snaps to whole SmallChange steps (the rate bar's 0.1 x, an effect slider's increment).
        If SmallChange > 0 Then v = m_minimum + Math.Round((v - m_minimum) / SmallChange) * SmallChange
        Return v
    End Function

    Private Shared Function RoundRect(r As RectangleF, corner As Size) As GraphicsPath
        Dim path As New GraphicsPath
        ' The corner is limited to the box so the arcs fit; a zero corner gives a plain rectangle.
        Dim w As Single = Math.Min(corner.Width, r.Width), h As Single = Math.Min(corner.Height, r.Height)
        If w <= 0 OrElse h <= 0 Then
            path.AddRectangle(r)
        Else
            path.AddArc(r.X, r.Y, w, h, 180, 90)
            path.AddArc(r.Right - w, r.Y, w, h, 270, 90)
            path.AddArc(r.Right - w, r.Bottom - h, w, h, 0, 90)
            path.AddArc(r.X, r.Bottom - h, w, h, 90, 90)
            path.CloseFigure()
        End If
        Return path
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim thickness As Single = If(Orientation = Orientation.Horizontal, Height, Width)
        Dim centre As Single = ThumbCentre()
        ' The bar is a third of the thickness, shaded outer-inner-outer across it.
        Dim bar As RectangleF = Box(0, thickness / 3, Length - 1, thickness / 3)
        Dim across As LinearGradientMode = If(Orientation = Orientation.Horizontal, LinearGradientMode.Vertical, LinearGradientMode.Horizontal)
        Using barPath As GraphicsPath = RoundRect(bar, BorderRoundRectSize),
              elapsedPath As GraphicsPath = RoundRect(Box(0, thickness / 3, centre, thickness / 3), BorderRoundRectSize),
              barBrush As New LinearGradientBrush(bar, BarOuterColor, BarInnerColor, across),
              elapsedBrush As New LinearGradientBrush(bar, ElapsedOuterColor, ElapsedInnerColor, across),
              barPen As New Pen(BarPenColor)
            ' A triangular blend peaking at 0.5 puts the inner colour in the middle and the outer
            ' colour at both edges.
            barBrush.SetBlendTriangularShape(0.5F)
            elapsedBrush.SetBlendTriangularShape(0.5F)
            ' The outline is drawn last so the elapsed fill does not cover it.
            g.FillPath(barBrush, barPath)
            g.FillPath(elapsedBrush, elapsedPath)
            g.DrawPath(barPen, barPath)
        End Using
        ' The thumb is inset 1 pixel at the top and is 3 pixels shorter than the thickness.
        Dim thumb As RectangleF = Box(centre - ThumbSize / 2.0F, 1, ThumbSize, thickness - 3)
        ' At alpha 140 the bar shows through the thumb.
        Dim alpha As Integer = If(DrawSemitransparentThumb, 140, 255)
        Dim fill As Color() = ThumbColors(ColorSchema)
        Using thumbPath As GraphicsPath = RoundRect(thumb, ThumbRoundRectSize),
              thumbBrush As New LinearGradientBrush(Box(centre - ThumbSize / 2.0F - 1, 0, ThumbSize + 2, thickness), Color.FromArgb(alpha, fill(0)), Color.FromArgb(alpha, fill(1)), across),
              thumbPen As New Pen(ThumbPenColor)
            g.FillPath(thumbBrush, thumbPath)
            g.DrawPath(thumbPen, thumbPath)
        End Using
        If DrawFocusRectangle AndAlso Focused Then ControlPaint.DrawFocusRectangle(g, ClientRectangle)
    End Sub

    ''' <summary>
    ''' Sets the value the user moved to and raises Scroll if it changed.
    ''' </summary>
    Private Sub MoveTo(newValue As Double, type As ScrollEventType)
        Dim old As Double = m_value
        Value = newValue
        ' Clamping can leave the value unchanged, for example an arrow key pressed at Maximum, and
        ' then no Scroll is raised.
        If m_value <> old Then RaiseEvent Scroll(Me, New ScrollEventArgs(type, CInt(old), CInt(m_value)))
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        ' The value is recorded for every button, before MyBase raises the owner's MouseDown
        ' handlers, so changes made by those handlers also count at release.
        pressValue = m_value
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            ' Focus lets the arrow keys work after a click.
            Focus()
            dragging = True
            ' A press jumps the thumb to the pointer rather than moving it by a step.
            MoveTo(ValueAt(e.Location), ScrollEventType.ThumbTrack)
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If dragging Then MoveTo(ValueAt(e.Location), ScrollEventType.ThumbTrack)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        ' The owner's MouseDown and MouseClick handlers may set Value too (a right click resets
        ' it): once the press ends, a changed value is reported as the end of the scroll.
        MyBase.OnMouseUp(e)
        dragging = False
        ' A drag that ends on its starting value raises no EndScroll.
        If m_value <> pressValue Then RaiseEvent Scroll(Me, New ScrollEventArgs(ScrollEventType.EndScroll, CInt(pressValue), CInt(m_value)))
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        ' One notch (120) is one SmallChange.
        MoveTo(m_value + e.Delta / 120 * SmallChange, If(e.Delta > 0, ScrollEventType.SmallIncrement, ScrollEventType.SmallDecrement))
    End Sub

    ' The arrow keys move the value instead of the focus.
    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        ' Right and Up always increase the value, whatever the orientation.
        Select Case e.KeyCode
            Case Keys.Right, Keys.Up
                MoveTo(m_value + SmallChange, ScrollEventType.SmallIncrement)
            Case Keys.Left, Keys.Down
                MoveTo(m_value - SmallChange, ScrollEventType.SmallDecrement)
            Case Keys.PageUp
                MoveTo(m_value + LargeChange, ScrollEventType.LargeIncrement)
            Case Keys.PageDown
                MoveTo(m_value - LargeChange, ScrollEventType.LargeDecrement)
        End Select
    End Sub
End Class
