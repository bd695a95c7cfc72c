Public Class GlobalHotkey
    Implements IDisposable
    Public Enum Modifier
        None = 0
        Alt = 1
        Ctrl = 2
        Shift = 4
        Win = 8
    End Enum
    Public Class HotKeyEventArgs
        Inherits EventArgs
    End Class
    Public Event Press As EventHandler(Of HotKeyEventArgs)
    Public Shared Function Create(modifier As Modifier, key As Keys) As GlobalHotkey
        Return New GlobalHotkey
    End Function
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
