' Runs OAuth sign-in in an embedded browser. On load it builds a client from the plugin's
' credentials and the passed tokens, then opens the authorization page for the sign-in,
' offline-access and update scopes. When a loaded page's URL carries a code, it trades the code
' for tokens, keeps them in the public fields for the caller, and sets DialogResult to OK. Errors
' appear in message boxes.
Imports System.Text.RegularExpressions

Public Class frmLogin
    Private _client As Client.Client

    Public accessToken As String
    Public refreshToken As String

    Sub New(accessToken As String, refreshToken As String)
        ' This call is required by the designer.
        InitializeComponent()
        Me.accessToken = accessToken
        Me.refreshToken = refreshToken
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub LoginForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Me._client = New Client.Client(Plugin.clientID, Plugin.clientSecret, Plugin.callBackUrl, Me.accessToken, Me.refreshToken)
            Dim authorizationUri As String = Me._client.GetAuthorizationRequestUrl(New List(Of Client.Scope) From {Client.Scope.Signin, Client.Scope.OfflineAccess, Client.Scope.SkyDriveUpdate})


            Me.WebBrowser1.Navigate(authorizationUri)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Try
            If e.Url.ToString().Contains("code=") Then
                ' This captures the text after code= up to the next ampersand, so
                ' ?code=abc123&state=x yields abc123.
                Dim regex As New Regex("code=([^&]+)", RegexOptions.IgnoreCase)

                Dim match As Match = regex.Match(e.Url.ToString())

                If match.Success Then
                    Me._client.AccessCode = match.Groups(1).Value

                    Dim tok As Object = Me._client.GetAccessToken(Me._client.AccessCode)

                    Me.accessToken = tok.Access_Token
                    Me.refreshToken = tok.Refresh_Token

                    Me.DialogResult = DialogResult.OK
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


End Class
