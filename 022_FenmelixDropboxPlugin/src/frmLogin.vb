' Runs an OAuth1 sign-in to Dropbox for the plugin. On load it gets a request token, opens the
' authorization page in the default browser and starts a one-second polling timer. Each tick tries
' to trade the request token for an access token. On success the token and secret go into Plugin's
' shared fields and the current-user registry key, and the dialog closes with OK. The OK button
' makes one last attempt itself, and Cancel just stops polling.
Imports Microsoft.Win32
Imports Fenmelix.ActExpo
Imports Act.Framework

Public Class frmLogin

    ''' <summary>
    ''' Polls once a second while the user approves access in the browser; it is started only when a
    ''' request token was obtained.
    ''' </summary>
    Dim tmr As Timer = New Timer
    ''' <summary>
    ''' Created in Load and reused by every later call, so the request token from GetToken carries
    ''' through BuildAuthorizeUrl and GetAccessToken.
    ''' </summary>
    Private _newClient As DropNet.DropNetClient
    Private authorizedUrl As String

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'get OAuth token
            _newClient = New DropNet.DropNetClient(Plugin.clientID, Plugin.clientSecret, DropNet.DropNetClient.AuthenticationMethod.OAuth1)

            ' If no token comes back, the browser is not opened and nothing polls, so only the
            ' buttons can act.
            Dim tokens = _newClient.GetToken()
            If Not tokens Is Nothing AndAlso Not tokens.Token Is Nothing Then
                tmr.Interval = 1000
                AddHandler tmr.Tick, New EventHandler(AddressOf tmr_tick)
                'get authorized url
                authorizedUrl = _newClient.BuildAuthorizeUrl(Nothing)
                ' Hands the URL to the system's default handler, normally the user's browser.
                System.Diagnostics.Process.Start(authorizedUrl)
                tmr.Enabled = True
            End If
        Catch ex As Exception
            MessageBox.Show("Error trying to access Dropbox Login page." & vbCrLf & ex.Message, Plugin.thisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub tmr_tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim userLogin As DropNet.Models.UserLogin = Nothing
        Try
            ' This throws or returns nothing until the user has approved access; the empty Catch
            ' lets the next tick simply retry.
            userLogin = _newClient.GetAccessToken()
        Catch
        End Try
        If userLogin IsNot Nothing Then
            ' Happens once the user logs in
            RemoveHandler tmr.Tick, New EventHandler(AddressOf tmr_tick)
            ' Stops the timer so no further exchange is tried after success.
            CType(sender, Timer).Enabled = False
            Plugin.userToken = userLogin.Token
            Plugin.userSecret = userLogin.Secret

            'save settings
            If Plugin.Key IsNot Nothing Then Plugin.Key.Close()
            ' CreateSubKey opens the key if it exists and creates it otherwise.
            Plugin.Key = Registry.CurrentUser.CreateSubKey(Plugin.thisAddon.RegistryKey)
            Plugin.Key.SetValue("UserToken", Plugin.userToken)
            Plugin.Key.SetValue("UserSecret", Plugin.userSecret)

            MessageBox.Show("Login was successful. You can now close the authorization page in your browser window.", Plugin.thisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' On a modal dialog this closes the form and returns OK to the caller.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        RemoveHandler tmr.Tick, New EventHandler(AddressOf tmr_tick)
        ' Disposing stops the timer, so no tick runs after the dialog closes.
        tmr.Dispose()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Lets the user finish without waiting for a tick: polling is shut down first, then one direct
    ''' exchange decides OK or Cancel.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        RemoveHandler tmr.Tick, New EventHandler(AddressOf tmr_tick)
        tmr.Dispose()
        Dim userLogin As DropNet.Models.UserLogin = Nothing
        Try
            userLogin = _newClient.GetAccessToken()

        Catch
            'The user hasn't logged in, or hasn't allowed the application 
        End Try
        If userLogin IsNot Nothing Then
            ' Happens once the user logs in
            Plugin.userToken = userLogin.Token
            Plugin.userSecret = userLogin.Secret

            'save settings
            If Plugin.Key IsNot Nothing Then Plugin.Key.Close()
            Plugin.Key = Registry.CurrentUser.CreateSubKey(Plugin.thisAddon.RegistryKey)
            Plugin.Key.SetValue("UserToken", Plugin.userToken)
            Plugin.Key.SetValue("UserSecret", Plugin.userSecret)

            MessageBox.Show("Login was successful. You can now close the authorization page in your browser window.", Plugin.thisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("We were unable to obtain the authorization from Dropbox. Please try again later.", Plugin.thisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If

    End Sub

    Private Sub btnCopyURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyURL.Click
        ' Lets the user paste the authorization page address into another browser by hand.
        Clipboard.SetText(authorizedUrl)
    End Sub
End Class
