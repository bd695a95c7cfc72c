Public Class WdlResampler
    Public Sub SetMode(interp As Boolean, filtercnt As Integer, sinc As Boolean, Optional sinc_size As Integer = 64, Optional sinc_interpsize As Integer = 32)
    End Sub
    Public Sub SetFilterParms(Optional filterpos As Single = 0.693, Optional filterq As Single = 0.707)
    End Sub
    Public Sub SetFeedMode(wantInputDriven As Boolean)
    End Sub
    Public Sub SetRates(rate_in As Double, rate_out As Double)
    End Sub
    Public Function ResamplePrepare(out_samples As Integer, nch As Integer, ByRef inbuffer As Single(), ByRef inbufferOffset As Integer) As Integer
        inbuffer = New Single(out_samples * nch - 1) {}
        inbufferOffset = 0
        Return out_samples
    End Function
    Public Function ResampleOut(outBuffer As Single(), outBufferIndex As Integer, nsamples_in As Integer, nsamples_out As Integer, nch As Integer) As Integer
        Return 0
    End Function
End Class
