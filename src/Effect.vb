Public MustInherit Class Effect
    Public Property Name As String
    Public Property Enabled As Boolean
    Public ReadOnly Property Sliders As New List(Of Slider)
    Public Overridable Sub Slider()
    End Sub
End Class

Public Class Slider
    Public Property Description As String
    Public Property Minimum As Double
    Public Property Maximum As Double
    Public Property Value As Double
    Public Property Increment As Double
End Class

Public Class EffectChain
    Inherits List(Of Effect)
End Class
