Public Class Helper
    ''' <summary>
    ''' True for an absolute http, https or ftp URL.
    ''' </summary>
    Public Shared Function isValidUrl(ByVal url As String) As Boolean
        Dim uri As Uri = Nothing
        Return Uri.TryCreate(url, UriKind.Absolute, uri) AndAlso
            (uri.Scheme = Uri.UriSchemeHttp OrElse uri.Scheme = Uri.UriSchemeHttps OrElse uri.Scheme = Uri.UriSchemeFtp)
    End Function
End Class
