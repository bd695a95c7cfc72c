Imports NAudio.Dsp

Public Class SampleAggregator
    Public Event FftCalculated As EventHandler(Of FftEventArgs)
    Public Property PerformFFT As Boolean
    Public Sub New(fftLength As Integer)
    End Sub
    Public Sub Add(value As Single)
    End Sub
End Class

Public Class FftEventArgs
    Inherits EventArgs
    Public ReadOnly Property Result As Complex()
    Public Sub New(result As Complex())
        Me.Result = result
    End Sub
End Class
