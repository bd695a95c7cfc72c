''' <summary>
''' Echo: each channel hears itself again after the delay, fed back so the echoes repeat and
''' fade, and mixed with the dry signal.
''' </summary>
Public Class EchoEffect
    Inherits Effect
    ' Interleaved left/right history, one delay long, and the frame read and overwritten next.
    Private history() As Single = {}
    Private pos As Integer
    Private feedback As Single
    Private mix As Single

    Public Sub New()
        Name = "Echo"
        Sliders.Add(New Slider With {.Description = "Delay (ms)", .Minimum = 10, .Maximum = 1000, .Value = 300, .Increment = 10})
        Sliders.Add(New Slider With {.Description = "Feedback (%)", .Minimum = 0, .Maximum = 90, .Value = 40, .Increment = 1})
        Sliders.Add(New Slider With {.Description = "Mix (%)", .Minimum = 0, .Maximum = 100, .Value = 50, .Increment = 1})
    End Sub

    Public Overrides Sub Slider()
        Dim frames As Integer = CInt(Sliders(0).Value * SampleRate / 1000)
        ' A new delay starts from silence; the old history no longer lines up.
        If frames * 2 <> history.Length Then
            history = New Single(frames * 2 - 1) {}
            pos = 0
        End If
        feedback = CSng(Sliders(1).Value / 100)
        mix = CSng(Sliders(2).Value / 100)
    End Sub

    Public Overrides Sub Sample(ByRef left As Single, ByRef right As Single)
        ' Slider() may swap the history on the UI thread, so work on one array throughout.
        Dim h() As Single = history
        If pos >= h.Length Then pos = 0
        Dim dl As Single = h(pos), dr As Single = h(pos + 1)
        h(pos) = left + dl * feedback
        h(pos + 1) = right + dr * feedback
        pos += 2
        left = left * (1 - mix) + dl * mix
        right = right * (1 - mix) + dr * mix
    End Sub
End Class
