' Stand-in for the Dropbox client library's models (DropNet, in 022's namespace): a file or
' folder's metadata, a share link, and a user's tokens, as the service sends them.
Imports Newtonsoft.Json

Namespace Fenmelix.DropboxPlugin.DropNet.Models
    Public Class MetaData
        Public Property Path As String
        Public Property Is_Dir As Boolean
        Public Property Is_Deleted As Boolean
        Public Property Size As String
        Public Property Modified As String
        Public Property Contents As List(Of MetaData)

        Public ReadOnly Property Name As String
            Get
                Return If(Path Is Nothing, Nothing, Path.Substring(Path.LastIndexOf("/"c) + 1))
            End Get
        End Property

        Public ReadOnly Property ModifiedDate As String
            Get
                Return Modified
            End Get
        End Property
    End Class

    Public Class ShareResponse
        Public Property Url As String
    End Class

    Public Class UserLogin
        <JsonProperty("oauth_token")> Public Property Token As String
        <JsonProperty("oauth_token_secret")> Public Property Secret As String
    End Class
End Namespace

Namespace Fenmelix.DropboxPlugin.DropNet.Exceptions
    Public Class DropboxException
        Inherits Exception

        ''' <summary>The answer's HTTP status; 0 when the service could not be reached.</summary>
        Public ReadOnly Property StatusCode As Net.HttpStatusCode

        Public Sub New(ByVal statusCode As Net.HttpStatusCode, ByVal message As String)
            MyBase.New(message)
            Me.StatusCode = statusCode
        End Sub
    End Class
End Namespace
