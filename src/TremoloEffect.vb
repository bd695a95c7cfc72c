''' <summary>
''' Tremolo: the volume swings between full and (1 - depth) at the set rate.
''' </summary>
Public Class TremoloEffect
    Inherits Effect
    ' Phase advance per frame in radians.
    Private stepSize As Double
    Private depth As Double

    ''' <summary>Where a stream is in the swing, in radians.</summary>
    Private Class Phase
        Public Value As Double
    End Class

    Public Sub New()
        Name = "Tremolo"
        Sliders.Add(New Slider With {.Description = "Rate (Hz)", .Minimum = 1, .Maximum = 20, .Value = 5, .Increment = 1})
        Sliders.Add(New Slider With {.Description = "Depth (%)", .Minimum = 0, .Maximum = 100, .Value = 50, .Increment = 1})
    End Sub

    Public Overrides Sub Slider()
        stepSize = 2 * Math.PI * Sliders(0).Value / SampleRate
        depth = Sliders(1).Value / 100
    End Sub

    Public Overrides Function NewState() As Object
        Return New Phase
    End Function

    Public Overrides Sub Sample(state As Object, ByRef left As Single, ByRef right As Single)
        Dim p As Phase = state
        Dim gain As Single = CSng(1 - depth * (1 - Math.Cos(p.Value)) / 2)
        left *= gain
        right *= gain
        p.Value = (p.Value + stepSize) Mod (2 * Math.PI)
    End Sub
End Class
