''' <summary>
''' Base form of every window: gives it the program icon.
''' </summary>
Public Class IconForm
    Inherits Form

    Public Sub New()
        Me.Icon = My.Resources.MultiWave
    End Sub
End Class
