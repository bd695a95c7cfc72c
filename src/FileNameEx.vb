''' <summary>
''' A source name that raises OnFileChanged on every assignment, also when the name is the same,
''' so that assigning it again plays it again.
''' </summary>
Public Class FileNameEx
    Private _FileName As String
    Public Event OnFileChanged As EventHandler(Of FileEventArgs)

    Public Property FileName As String
        Get
            Return _FileName
        End Get
        Set(value As String)
            _FileName = value
            RaiseEvent OnFileChanged(Me, New FileEventArgs(value))
        End Set
    End Property
End Class

Public Class FileEventArgs
    Inherits EventArgs

    Public ReadOnly Property File As String

    Public Sub New(File As String)
        Me.File = File
    End Sub
End Class
