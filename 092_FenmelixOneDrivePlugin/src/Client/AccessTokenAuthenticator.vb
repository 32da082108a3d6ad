' Authenticates requests by placing the access token in the query string of the request resource
' rather than in a header. Any existing access_token value is overwritten. Otherwise the parameter
' is appended.
Imports RestSharp
Imports System.Text.RegularExpressions

Namespace Client
''' <summary>
''' Use Access Token directly against Authenticator
''' </summary>
Public Class AccessTokenAuthenticator
    Inherits OAuth2Authenticator
    Sub New(accessToken As String)
        MyBase.New(accessToken)
    End Sub
    Public Overrides Sub Authenticate(client As IRestClient, request As IRestRequest)

        ' This test is case-sensitive, but the patterns below ignore case. When the value is
        ' empty, as in "?access_token=&x=1", the first pattern fails and the second fills the bare
        ' key.
        If Regex.IsMatch(request.Resource, "[?&]access_token=") Then
            Dim r As New Regex("([?&])access_token=[^&]+", RegexOptions.IgnoreCase)
            Dim m = r.Match(request.Resource)
            If m.Success Then
                request.Resource = request.Resource.Replace(m.Value, String.Format("{0}access_token={1}", m.Groups(1).Value, AccessToken))
            Else
                r = New Regex("([?&])access_token=", RegexOptions.IgnoreCase)
                m = r.Match(request.Resource)
                If m.Success Then
                    request.Resource = request.Resource.Replace(m.Value, String.Format("{0}access_token={1}", m.Groups(1).Value, AccessToken))
                End If

            End If
        Else

            ' For example, "me/drive" becomes "me/drive?access_token=T", and "items?x=1" becomes
            ' "items?x=1&access_token=T".
            request.Resource += String.Format("{0}access_token={1}", If(request.Resource.Contains("?"), "&", "?"), AccessToken)

        End If


    End Sub

End Class
End Namespace
