' When another instance starts, the running one stays in the background. If arguments were given,
' it puts the first into the main form's InputFile file name.
Imports Microsoft.VisualBasic.ApplicationServices

Namespace My
    Partial Friend Class MyApplication
        Private Sub MyApplication_StartupNextInstance(sender As Object, e As StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            e.BringToForeground = False
            If e.CommandLine.Count > 0 Then
                With My.Forms.FormMain
                    .InputFile.FileName = e.CommandLine(0)
                End With
            End If
        End Sub
    End Class
End Namespace
