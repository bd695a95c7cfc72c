' Stands in for System.Speech's SpeechSynthesizer (System.Speech is Windows only; Mono has none).
' Only the members MediaReader calls: Speak hands the text to Debian's espeak-ng, which writes a
' 22.05 kHz mono 16-bit WAV, and copies that WAV into the output stream. espeak-ng writes no file
' for an empty text, so then nothing is written.
Imports System.Diagnostics
Imports System.IO

Namespace System.Speech.Synthesis
    Public Class SpeechSynthesizer
        Implements IDisposable

        Private output As Stream

        Public Sub SetOutputToWaveStream(audioDestination As Stream)
            output = audioDestination
        End Sub

        Public Sub Speak(textToSpeak As String)
            Dim wav = Path.GetTempFileName()
            File.Delete(wav)
            Try
                ' With -w espeak-ng writes the WAV's real sizes (--stdout leaves placeholders).
                Using espeak = Process.Start(New ProcessStartInfo("espeak-ng", $"-w ""{wav}"" --stdin") With {.UseShellExecute = False, .RedirectStandardInput = True})
                    espeak.StandardInput.Write(textToSpeak)
                    espeak.StandardInput.Close()
                    espeak.WaitForExit()
                End Using
                If File.Exists(wav) Then
                    Using speech = File.OpenRead(wav)
                        speech.CopyTo(output)
                    End Using
                End If
            Finally
                File.Delete(wav)
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            output = Nothing
        End Sub
    End Class
End Namespace
