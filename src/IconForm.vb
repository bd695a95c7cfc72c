''' <summary>
''' Base form of every window: gives it the program icon.
''' </summary>
Public Class IconForm
    Inherits Form

    Private IsLoaded As Boolean

    Public Sub New()
        Me.Icon = My.Resources.MultiWave
    End Sub

    ' Windows raises Load once. Mono raises it again, nested, when a property such as ShowInTaskbar
    ' re-creates the window during Load, which would run the Load handlers twice.
    Protected Overrides Sub OnLoad(e As EventArgs)
        If IsLoaded Then Return
        IsLoaded = True
        MyBase.OnLoad(e)
    End Sub
End Class
