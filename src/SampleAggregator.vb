Imports NAudio.Dsp

''' <summary>
''' Collects mono samples and, every fftLength of them while PerformFFT is on, raises FftCalculated
''' with the FFT of the Hann-windowed block.
''' </summary>
Public Class SampleAggregator
    Public Event FftCalculated As EventHandler(Of FftEventArgs)
    Public Property PerformFFT As Boolean

    Private ReadOnly samples As Single()
    ' log2 of the length, which NAudio's FFT takes instead of the length
    Private ReadOnly m As Integer
    Private count As Integer

    Public Sub New(fftLength As Integer)
        samples = New Single(fftLength - 1) {}
        m = CInt(Math.Log(fftLength, 2))
    End Sub

    Public Sub Add(value As Single)
        samples(count) = value
        count += 1
        If count = samples.Length Then
            count = 0
            If PerformFFT Then
                ' A fresh array each time, so a handler may keep the result while the next block fills.
                Dim result(samples.Length - 1) As Complex
                For i As Integer = 0 To samples.Length - 1
                    result(i).X = CSng(samples(i) * FastFourierTransform.HannWindow(i, samples.Length))
                Next
                FastFourierTransform.FFT(True, m, result)
                RaiseEvent FftCalculated(Me, New FftEventArgs(result))
            End If
        End If
    End Sub
End Class

Public Class FftEventArgs
    Inherits EventArgs
    Public ReadOnly Property Result As Complex()
    Public Sub New(result As Complex())
        Me.Result = result
    End Sub
End Class
