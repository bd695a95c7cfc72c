Namespace Microsoft.WindowsAPICodePack.Taskbar
    Public Enum TaskbarProgressBarState
        NoProgress = 0
        Indeterminate = 1
        Normal = 2
        [Error] = 4
        Paused = 8
    End Enum

    Public Class TaskbarManager
        Public Shared ReadOnly Property IsPlatformSupported As Boolean
            Get
                Return False
            End Get
        End Property
        Public Shared ReadOnly Property Instance As New TaskbarManager
        Public ReadOnly Property ThumbnailToolBars As New ThumbnailToolBarManager
        Public Sub SetProgressState(state As TaskbarProgressBarState, windowHandle As IntPtr)
        End Sub
        Public Sub SetProgressValue(currentValue As Integer, maximumValue As Integer, windowHandle As IntPtr)
        End Sub
    End Class

    Public Class ThumbnailToolBarManager
        Public Sub AddButtons(windowHandle As IntPtr, ParamArray buttons As ThumbnailToolBarButton())
        End Sub
    End Class

    Public Class ThumbnailToolBarButton
        Public Event Click As EventHandler
        Public Sub New(icon As System.Drawing.Icon, tooltip As String)
        End Sub
    End Class
End Namespace
