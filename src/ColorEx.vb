''' <summary>
''' A colour that raises OnColorChanged whenever it is assigned.
''' </summary>
Public Class ColorEx
    ''' <summary>
    ''' The field is stored before the event is raised, so a handler that reads Color instead of its
    ''' event argument still sees the new value.
    ''' </summary>
    Private _Color As Color
    Public Event OnColorChanged As EventHandler(Of ColorEventArgs)

    Public Property Color As Color
        Get
            Return _Color
        End Get
        Set(value As Color)
            _Color = value
            ' The event is raised on every assignment, even when the new colour equals the old
            ' one.
            RaiseEvent OnColorChanged(Me, New ColorEventArgs(value))
        End Set
    End Property
End Class

Public Class ColorEventArgs
    Inherits EventArgs

    Public ReadOnly Property Color As Color

    Public Sub New(Color As Color)
        Me.Color = Color
    End Sub
End Class
