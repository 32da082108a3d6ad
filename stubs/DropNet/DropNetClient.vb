' Stand-in for the Dropbox client library's DropNetClient (DropNet, in 022's namespace): sign-in, metadata,
' upload, share link and delete, over HTTP to the storage services' stand-in named by the setting
' HKCU\Software\Fenmelix\DropboxServerURL. Sign-in is not rebuilt: the token service hands out tokens.
Imports System.Net
Imports Newtonsoft.Json

Namespace Fenmelix.DropboxPlugin.DropNet
    Public Class DropNetClient
        Public Enum AuthenticationMethod
            OAuth1
            OAuth2
        End Enum

        Private ReadOnly AppKey As String
        Private UserLogin As Models.UserLogin

        Public Sub New(ByVal apiKey As String, ByVal appSecret As String, ByVal method As AuthenticationMethod)
            ' appSecret and method are ignored, and no request here is signed with the secret,
            ' unlike DropNet, which signs its OAuth requests.
            AppKey = apiKey
        End Sub

        Public Sub New(ByVal apiKey As String, ByVal appSecret As String, ByVal userToken As String, ByVal userSecret As String)
            AppKey = apiKey
            UserLogin = New Models.UserLogin With {.Token = userToken, .Secret = userSecret}
        End Sub

        ''' <summary>A request token, to be authorized by the user.</summary>
        Public Function GetToken() As Models.UserLogin
            UserLogin = Call_(Of Models.UserLogin)("oauth/request_token", "POST", Nothing)
            Return UserLogin
        End Function

        Public Function BuildAuthorizeUrl(ByVal callback As String) As String
            Return String.Format("{0}/1/oauth/authorize?oauth_token={1}{2}", ServerUrl(), UserLogin?.Token, If(callback Is Nothing, "", "&oauth_callback=" & Uri.EscapeDataString(callback)))
        End Function

        ''' <summary>The access token for the authorized request token.</summary>
        Public Function GetAccessToken() As Models.UserLogin
            UserLogin = Call_(Of Models.UserLogin)("oauth/access_token?oauth_token=" & UserLogin?.Token, "POST", Nothing)
            Return UserLogin
        End Function

        Public Function GetMetaData(ByVal path As String) As Models.MetaData
            Return Call_(Of Models.MetaData)("metadata/dropbox" & Escape(path), "GET", Nothing)
        End Function

        Public Function UploadFile(ByVal path As String, ByVal filename As String, ByVal fileData As Byte()) As Models.MetaData
            Return Call_(Of Models.MetaData)("files_put/dropbox" & Escape(path.TrimEnd("/"c) & "/" & filename), "PUT", fileData)
        End Function

        Public Function GetShare(ByVal path As String, Optional ByVal shortUrl As Boolean = True) As Models.ShareResponse
            ' shortUrl is ignored here, while DropNet passes it to the service to ask for a short
            ' link.
            Return Call_(Of Models.ShareResponse)("shares/dropbox" & Escape(path), "POST", Nothing)
        End Function

        Public Function Delete(ByVal path As String) As Models.MetaData
            Return Call_(Of Models.MetaData)("fileops/delete?root=dropbox&path=" & Uri.EscapeDataString(path), "POST", Nothing)
        End Function

        Private Shared Function ServerUrl() As String
            ' Requests go to the host named by this registry value, not to Dropbox's API servers
            ' as in DropNet.
            Return CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Fenmelix", "DropboxServerURL", ""))
        End Function

        Private Shared Function Escape(ByVal path As String) As String
            Return String.Join("/", ("/" & path.TrimStart("/"c)).Split("/"c).Select(AddressOf Uri.EscapeDataString))
        End Function

        ''' <summary>Sends a request; a failure to reach the service is a DropboxException of status 0,
        ''' an error answer one of its status.</summary>
        Private Function Call_(Of T)(ByVal resource As String, ByVal method As String, ByVal data As Byte()) As T
            Try
                Using client As New WebClient()
                    client.Encoding = Text.Encoding.UTF8
                    If UserLogin IsNot Nothing Then client.Headers("Authorization") = "OAuth oauth_consumer_key=""" & AppKey & """, oauth_token=""" & UserLogin.Token & """"
                    Dim url = ServerUrl() & "/1/" & resource
                    Dim reply = If(method = "GET", client.DownloadString(url), Text.Encoding.UTF8.GetString(client.UploadData(url, method, If(data, New Byte() {}))))
                    Return JsonConvert.DeserializeObject(Of T)(reply)
                End Using
            Catch ex As WebException
                Dim response = TryCast(ex.Response, HttpWebResponse)
                Throw New Exceptions.DropboxException(If(response Is Nothing, CType(0, HttpStatusCode), response.StatusCode), ex.Message)
            Catch ex As ArgumentException
                Throw New Exceptions.DropboxException(CType(0, HttpStatusCode), ex.Message)
            End Try
        End Function
    End Class
End Namespace
