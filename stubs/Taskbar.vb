' Stands in for Microsoft.WindowsAPICodePack.Taskbar (not served). The Windows 7 taskbar belongs
' to the Windows shell, so only the members FormMain uses, keeping what they are given; without
' Windows NT 6.1 IsPlatformSupported is False and FormMain skips its taskbar calls.
Namespace Microsoft.WindowsAPICodePack.Taskbar
    Public Enum TaskbarProgressBarState
        NoProgress = 0
        Indeterminate = 1
        Normal = 2
        [Error] = 4
        Paused = 8
    End Enum

    Public Class TaskbarManager
        Private state As TaskbarProgressBarState
        Private value, maximum As Integer

        Public Shared ReadOnly Property IsPlatformSupported As Boolean
            Get
                Return Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version >= New Version(6, 1)
            End Get
        End Property
        Public Shared ReadOnly Property Instance As New TaskbarManager
        Public ReadOnly Property ThumbnailToolBars As New ThumbnailToolBarManager

        Public Sub SetProgressState(state As TaskbarProgressBarState, windowHandle As IntPtr)
            Me.state = state
        End Sub

        Public Sub SetProgressValue(currentValue As Integer, maximumValue As Integer, windowHandle As IntPtr)
            value = currentValue
            maximum = maximumValue
        End Sub
    End Class

    Public Class ThumbnailToolBarManager
        Private ReadOnly buttons As New List(Of ThumbnailToolBarButton)

        Public Sub AddButtons(windowHandle As IntPtr, ParamArray buttons As ThumbnailToolBarButton())
            Me.buttons.AddRange(buttons)
        End Sub
    End Class

    Public Class ThumbnailToolBarButton
        Private ReadOnly icon As System.Drawing.Icon
        Private ReadOnly tooltip As String

        ' Raised by the shell when the button is clicked; there is none here.
        Public Event Click As EventHandler

        Public Sub New(icon As System.Drawing.Icon, tooltip As String)
            Me.icon = icon
            Me.tooltip = tooltip
        End Sub
    End Class
End Namespace
