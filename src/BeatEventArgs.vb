''' <summary>
''' Carries one integer, set at construction and read-only afterwards, as the payload of beat
''' events.
''' </summary>
Public Class BeatEventArgs
    Inherits EventArgs

    Private _Beat As Integer = 0
    Public Sub New(ByVal Beat As Integer)
        _Beat = Beat
    End Sub

    Public ReadOnly Property Beat As Integer
        Get
            Return _Beat
        End Get
    End Property
End Class
