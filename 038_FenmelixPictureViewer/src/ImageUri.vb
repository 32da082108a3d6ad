''' <summary>
''' Tells a picture's web address (http, https, ftp) from a file path; the viewers download the
''' first and open the second from disk.
''' </summary>
Public Module ImageUri
    Public Function isPathImageURI(ByVal Path As String) As Boolean
        Dim u As Uri = Nothing
        Return Path IsNot Nothing AndAlso Uri.TryCreate(Path, UriKind.Absolute, u) AndAlso (u.Scheme = Uri.UriSchemeHttp OrElse u.Scheme = Uri.UriSchemeHttps OrElse u.Scheme = Uri.UriSchemeFtp)
    End Function
End Module
