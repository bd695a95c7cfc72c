' Returns friendly names of active audio playback endpoints via NAudio's Core Audio enumerator.
Imports NAudio.CoreAudioApi


Public Class DeviceEx
  Public Shared Function GetWaveOutDevices() As List(Of String)
    Dim list = New List(Of String)()
    For Each device In New MMDeviceEnumerator().EnumerateAudioEndPoints(DataFlow.Render, DeviceState.All)
      ' Endpoints in every state are enumerated, so non-active ones are skipped here.
      If device.State <> DeviceState.Active Then
        Continue For
      End If
      list.Add(device.FriendlyName)
    Next
    Return list
  End Function
End Class
