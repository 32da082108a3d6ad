' Runs the same OAuth1 Dropbox sign-in as frmLogin, but shows the authorization page inside the
' form's WebBrowser control instead of an external browser. Load gets the request token, navigates
' the control and starts a one-second polling timer. Each tick tries the access-token exchange. On
' success it stores the token and secret in Plugin's fields and the registry, then closes with OK.
' Closing the form by any route unhooks and disposes the timer.
Imports Microsoft.Win32
Imports Fenmelix.ActExpo
Imports Act.Framework

Public Class frmLogin2

    Dim tmr As Timer = New Timer
    Private _newClient As DropNet.DropNetClient
    Private authorizedUrl As String

    ''' <summary>
    ''' Runs on every close, including after a successful login, so no tick reaches the client once
    ''' the form is gone.
    ''' </summary>
    Private Sub frmLogin2_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        RemoveHandler tmr.Tick, New EventHandler(AddressOf tmr_tick)
        tmr.Dispose()
    End Sub

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'get OAuth token
            _newClient = New DropNet.DropNetClient(Plugin.clientID, Plugin.clientSecret, DropNet.DropNetClient.AuthenticationMethod.OAuth1)

            Dim tokens = _newClient.GetToken()
            If Not tokens Is Nothing AndAlso Not tokens.Token Is Nothing Then
                tmr.Interval = 1000
                AddHandler tmr.Tick, New EventHandler(AddressOf tmr_tick)
                'get authorized url
                authorizedUrl = _newClient.BuildAuthorizeUrl(Nothing)

                'http://stackoverflow.com/questions/13808429/hide-form-while-webbrowser-control-is-navigating
                WebBrowser1.ScriptErrorsSuppressed = True
                WebBrowser1.Navigate(authorizedUrl)

                tmr.Enabled = True
            End If
        Catch ex As Exception
            MessageBox.Show("Error trying to access Dropbox Login page." & vbCrLf & ex.Message, Plugin.thisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' A javascript: URL runs script in the loaded page, here scrolling the element with id
        ' auth into view; this repeats after every completed page load.
        WebBrowser1.Navigate("javascript:document.getElementById('auth').scrollIntoView();")
    End Sub

    Private Sub tmr_tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim userLogin As DropNet.Models.UserLogin = Nothing
        Try
            ' Fails until the user approves inside the embedded page; errors are swallowed so the
            ' next tick retries.
            userLogin = _newClient.GetAccessToken()
        Catch
        End Try
        If userLogin IsNot Nothing Then
            ' Happens once the user logs in
            RemoveHandler tmr.Tick, New EventHandler(AddressOf tmr_tick)
            ' Stops polling once the exchange has succeeded.
            CType(sender, Timer).Enabled = False
            Plugin.userToken = userLogin.Token
            Plugin.userSecret = userLogin.Secret

            'save settings
            If Plugin.Key IsNot Nothing Then Plugin.Key.Close()
            ' Closes and replaces any earlier shared key handle; CreateSubKey opens or creates the
            ' key.
            Plugin.Key = Registry.CurrentUser.CreateSubKey(Plugin.thisAddon.RegistryKey)
            Plugin.Key.SetValue("UserToken", Plugin.userToken)
            Plugin.Key.SetValue("UserSecret", Plugin.userSecret)

            MessageBox.Show("Login was successful.", Plugin.thisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' Closes the modal form with OK; FormClosing then disposes the timer.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

End Class
