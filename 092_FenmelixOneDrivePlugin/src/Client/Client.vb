Imports RestSharp

Namespace Client
''' <summary>
''' The sign-in scopes the add-on asks for.
''' </summary>
Public Enum Scope
    Signin
    OfflineAccess
    SkyDriveUpdate
End Enum

''' <summary>
''' The add-on's OneDrive client: the sign-in page and the exchange of its code for tokens, and the
''' items of the service at Plugin.MeURL (read, list, delete), sent with the access token.
''' </summary>
Public Class Client
    Private ReadOnly clientID, clientSecret, callBackUrl As String
    Private accessToken, refreshToken As String
    Public Property AccessCode As String

    Sub New(clientID As String, clientSecret As String, callBackUrl As String, accessToken As String, refreshToken As String)
        Me.clientID = clientID
        Me.clientSecret = clientSecret
        Me.callBackUrl = callBackUrl
        Me.accessToken = accessToken
        Me.refreshToken = refreshToken
    End Sub

    Public Function GetAuthorizationRequestUrl(scopes As List(Of Scope)) As String
        Return String.Format("{0}/oauth20_authorize.srf?client_id={1}&scope={2}&response_type=code&redirect_uri={3}", Plugin.ServerURL, clientID,
                             String.Join("%20", scopes.Select(Function(s) "wl." & s.ToString().ToLower())), Uri.EscapeDataString(callBackUrl))
    End Function

    ''' <summary>Exchanges a sign-in code for the access and refresh tokens.</summary>
    Public Function GetAccessToken(code As String) As Model.UserToken
        Dim request As New RestRequest("oauth20_token.srf", Method.POST)
        request.AddParameter("client_id", clientID)
        request.AddParameter("client_secret", clientSecret)
        request.AddParameter("redirect_uri", callBackUrl)
        request.AddParameter("code", code)
        request.AddParameter("grant_type", "authorization_code")
        Dim token = Execute(Of Model.UserToken)(New RestClient(Plugin.ServerURL), request)
        accessToken = token.Access_Token
        refreshToken = token.Refresh_Token
        Return token
    End Function

    Public Function GetCurrentAccessToken() As String
        Return accessToken
    End Function

    ''' <summary>The item of that id (or path such as /me/SkyDrive); Nothing when the service has none.</summary>
    Public Function GetFile(id As String) As Model.File
        Return Execute(Of Model.File)(Api(), New RestRequest(id.TrimStart("/"c), Method.GET))
    End Function

    ''' <summary>The items in a folder.</summary>
    Public Function GetContents(id As String) As List(Of Model.File)
        Return Execute(Of List(Of Model.File))(Api(), New RestRequest(id.TrimStart("/"c) & "/files", Method.GET) With {.RootElement = "data"})
    End Function

    Public Sub Delete(id As String)
        Execute(Of Model.File)(Api(), New RestRequest(id.TrimStart("/"c), Method.DELETE))
    End Sub

    Private Function Api() As RestClient
        Return New RestClient(Plugin.MeURL) With {.Authenticator = New AccessTokenAuthenticator(accessToken)}
    End Function

    ''' <summary>A failure to reach the service is a OneDriveException of status 0; an item not found
    ''' is Nothing; another error answer a OneDriveException of its status.</summary>
    Private Shared Function Execute(Of T As New)(client As RestClient, request As RestRequest) As T
        Dim response = client.Execute(Of T)(request)
        If response.StatusCode = Net.HttpStatusCode.NotFound Then Return Nothing
        If response.ResponseStatus <> ResponseStatus.Completed OrElse CInt(response.StatusCode) >= 400 Then Throw New Exceptions.OneDriveException(response)
        Return response.Data
    End Function
End Class
End Namespace
