Imports System.Runtime.InteropServices

''' <summary>
''' A system-wide hotkey. Its own hidden window registers the key with user32 and receives
''' WM_HOTKEY wherever the key is pressed. A key another program holds cannot be registered; the
''' hotkey then stays inactive and never raises Press.
''' </summary>
Public Class GlobalHotkey
    Inherits NativeWindow
    Implements IDisposable

    ' The values are user32's MOD_ALT, MOD_CONTROL, MOD_SHIFT and MOD_WIN.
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

    Private Const WM_HOTKEY As Integer = &H312
    ' Every window gets one hotkey, id 1.
    Private Const Id As Integer = 1
    Private Registered As Boolean

    <DllImport("user32.dll")>
    Private Shared Function RegisterHotKey(hWnd As IntPtr, id As Integer, fsModifiers As Integer, vk As Integer) As Boolean
    End Function

    <DllImport("user32.dll")>
    Private Shared Function UnregisterHotKey(hWnd As IntPtr, id As Integer) As Boolean
    End Function

    Public Shared Function Create(modifier As Modifier, key As Keys) As GlobalHotkey
        Dim hotkey As New GlobalHotkey
        hotkey.CreateHandle(New CreateParams With {.Caption = "GlobalHotkey"})
        hotkey.Registered = RegisterHotKey(hotkey.Handle, Id, modifier, key)
        Return hotkey
    End Function

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_HOTKEY AndAlso m.WParam.ToInt32 = Id Then
            RaiseEvent Press(Me, New HotKeyEventArgs)
        End If
        MyBase.WndProc(m)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Registered Then UnregisterHotKey(Handle, Id)
        Registered = False
        ' Not DestroyHandle: Mono cannot destroy a plain NativeWindow (its DestroyWindow takes every
        ' window for a control's and throws). The hidden window is let go and ends with the process.
        ReleaseHandle()
    End Sub
End Class
