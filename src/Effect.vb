''' <summary>
''' An audio effect FormEffects lists by Name and offers one trackbar per Slider. EffectStream
''' hands it every stereo frame while Enabled.
''' </summary>
Public MustInherit Class Effect
    Public Property Name As String
    Public Property Enabled As Boolean
    Public ReadOnly Property Sliders As New List(Of Slider)
    ''' <summary>Set by EffectStream from its source, so times in sliders can become frames.</summary>
    Public Property SampleRate As Integer

    ''' <summary>
    ''' Re-computes what the effect derives from its slider values. FormEffects calls it after a
    ''' trackbar move has been stored in the Slider.
    ''' </summary>
    Public MustOverride Sub Slider()

    ''' <summary>
    ''' A fresh running state (an echo's history, a tremolo's phase). FormMain builds one
    ''' EffectStream per device around the same effects, and each keeps its own state so the
    ''' devices don't run into each other's audio.
    ''' </summary>
    Public MustOverride Function NewState() As Object

    ''' <summary>Works on one stereo frame in place, samples scaled to -1..1.</summary>
    Public MustOverride Sub Sample(state As Object, ByRef left As Single, ByRef right As Single)
End Class

Public Class Slider
    Public Property Description As String
    Public Property Minimum As Double
    Public Property Maximum As Double
    Public Property Value As Double
    Public Property Increment As Double
End Class

''' <summary>The effects in the order EffectStream applies them.</summary>
Public Class EffectChain
    Inherits List(Of Effect)
End Class
