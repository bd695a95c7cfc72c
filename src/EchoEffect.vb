''' <summary>
''' Echo: each channel hears itself again after the delay, fed back so the echoes repeat and
''' fade, and mixed with the dry signal.
''' </summary>
Public Class EchoEffect
    Inherits Effect
    Private frames As Integer
    Private feedback As Single
    Private mix As Single

    ''' <summary>Interleaved left/right history, one delay long, and the frame read and overwritten next.</summary>
    Private Class History
        Public Buffer() As Single = {}
        Public Pos As Integer
    End Class

    Public Sub New()
        Name = "Echo"
        Sliders.Add(New Slider With {.Description = "Delay (ms)", .Minimum = 10, .Maximum = 1000, .Value = 300, .Increment = 10})
        Sliders.Add(New Slider With {.Description = "Feedback (%)", .Minimum = 0, .Maximum = 90, .Value = 40, .Increment = 1})
        Sliders.Add(New Slider With {.Description = "Mix (%)", .Minimum = 0, .Maximum = 100, .Value = 50, .Increment = 1})
    End Sub

    Public Overrides Sub Slider()
        frames = CInt(Sliders(0).Value * SampleRate / 1000)
        feedback = CSng(Sliders(1).Value / 100)
        mix = CSng(Sliders(2).Value / 100)
    End Sub

    Public Overrides Function NewState() As Object
        Return New History
    End Function

    Public Overrides Sub Sample(state As Object, ByRef left As Single, ByRef right As Single)
        Dim h As History = state
        ' A new delay starts from silence; the old history no longer lines up.
        If h.Buffer.Length <> frames * 2 Then
            h.Buffer = New Single(frames * 2 - 1) {}
            h.Pos = 0
        End If
        If h.Pos = h.Buffer.Length Then h.Pos = 0
        Dim dl As Single = h.Buffer(h.Pos), dr As Single = h.Buffer(h.Pos + 1)
        h.Buffer(h.Pos) = left + dl * feedback
        h.Buffer(h.Pos + 1) = right + dr * feedback
        h.Pos += 2
        left = left * (1 - mix) + dl * mix
        right = right * (1 - mix) + dr * mix
    End Sub
End Class
