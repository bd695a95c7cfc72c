' Stands in for NAudio.Dsp.WdlResampler, which NAudio 1.10 keeps Friend. Only the members
' PlaybackRateSampleProvider calls: linear interpolation between buffered input frames, with
' cascaded biquad low-pass stages on the input while the input rate is above the output rate.
Public Class WdlResampler
    Private interpolate As Boolean
    Private filterCount As Integer
    Private cutoff As Double
    Private q As Double
    Private inputDriven As Boolean
    ' Input frames consumed per output frame.
    Private ratio As Double = 1
    ' Buffered input frames (interleaved) and the read position in frames; the frame under the
    ' position stays buffered because the next output interpolates from it.
    Private buffer As Single() = New Single(-1) {}
    Private buffered As Integer
    Private position As Double
    ' Biquad coefficients b0, b1, b2, a1, a2 and per stage and channel the two delay states.
    Private b0, b1, b2, a1, a2 As Double
    Private z As Double(,,) = New Double(-1, -1, -1) {}

    ' Sinc interpolation is not provided: the only caller asks for linear interpolation.
    Public Sub SetMode(interp As Boolean, filtercnt As Integer, sinc As Boolean, sinc_size As Integer, sinc_interpsize As Integer)
        interpolate = interp
        filterCount = filtercnt
    End Sub

    ' filterpos is the cutoff as a fraction of the output rate's Nyquist frequency.
    Public Sub SetFilterParms(filterpos As Single, filterq As Single)
        cutoff = filterpos
        q = filterq
    End Sub

    ' Input-driven: ResamplePrepare's count is input frames; otherwise it is output frames wanted.
    Public Sub SetFeedMode(wantInputDriven As Boolean)
        inputDriven = wantInputDriven
    End Sub

    Public Sub SetRates(rate_in As Double, rate_out As Double)
        ratio = rate_in / rate_out
        If ratio <= 1 Then Return
        ' RBJ low-pass at the cutoff times the output Nyquist, in radians per input frame.
        Dim w As Double = Math.PI * cutoff / ratio
        Dim alpha As Double = Math.Sin(w) / (2 * q)
        Dim a0 As Double = 1 + alpha
        b1 = (1 - Math.Cos(w)) / a0
        b0 = b1 / 2
        b2 = b0
        a1 = -2 * Math.Cos(w) / a0
        a2 = (1 - alpha) / a0
    End Sub

    ' Hands out the internal buffer and the offset where the caller puts the returned number of
    ' input frames: enough that every wanted output frame has both its neighbours. At rate 0 the
    ' position stands still, so after the first two frames nothing more is asked.
    Public Function ResamplePrepare(out_samples As Integer, nch As Integer, ByRef inbuffer As Single(), ByRef inbufferOffset As Integer) As Integer
        Dim needed As Integer = out_samples
        If Not inputDriven Then needed = Math.Max(0, CInt(Math.Floor(position + (out_samples - 1) * ratio)) + 2 - buffered)
        If buffer.Length < (buffered + needed) * nch Then Array.Resize(buffer, (buffered + needed) * nch)
        inbuffer = buffer
        inbufferOffset = buffered * nch
        Return needed
    End Function

    ' Takes the nsamples_in frames the caller read and writes up to nsamples_out frames; fewer only
    ' when the input ran short (the source ended).
    Public Function ResampleOut(outBuffer As Single(), outBufferIndex As Integer, nsamples_in As Integer, nsamples_out As Integer, nch As Integer) As Integer
        If ratio > 1 AndAlso filterCount > 0 Then LowPass(buffered, nsamples_in, nch)
        buffered += nsamples_in
        Dim produced As Integer = 0
        Dim start As Double = position
        Do While produced < nsamples_out
            Dim p As Double = start + produced * ratio
            Dim i As Integer = CInt(Math.Floor(p))
            If i + 1 >= buffered Then Exit Do
            Dim frac As Double = If(interpolate, p - i, 0)
            For c As Integer = 0 To nch - 1
                outBuffer(outBufferIndex + produced * nch + c) = CSng(buffer(i * nch + c) * (1 - frac) + buffer((i + 1) * nch + c) * frac)
            Next
            produced += 1
        Loop
        position = start + produced * ratio
        ' Drop the frames behind the position.
        Dim drop As Integer = Math.Min(CInt(Math.Floor(position)), buffered)
        Array.Copy(buffer, drop * nch, buffer, 0, (buffered - drop) * nch)
        buffered -= drop
        position -= drop
        Return produced
    End Function

    Private Sub LowPass(first As Integer, count As Integer, nch As Integer)
        If z.GetLength(0) <> filterCount OrElse z.GetLength(1) <> nch Then z = New Double(filterCount - 1, nch - 1, 1) {}
        For f As Integer = first To first + count - 1
            For c As Integer = 0 To nch - 1
                Dim x As Double = buffer(f * nch + c)
                For s As Integer = 0 To filterCount - 1
                    ' Transposed direct form II.
                    Dim y As Double = b0 * x + z(s, c, 0)
                    z(s, c, 0) = b1 * x - a1 * y + z(s, c, 1)
                    z(s, c, 1) = b2 * x - a2 * y
                    x = y
                Next
                buffer(f * nch + c) = CSng(x)
            Next
        Next
    End Sub
End Class
