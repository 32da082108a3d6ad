' A preferences dialog for choosing the data folder, entering the MailChimp API key, turning
' tracing on or off and setting two admin-rights flags. Load fills the controls from plugin
' settings and the global data file. Browsing to a different folder reloads the key and the flags
' from that folder's MailChimp.ini. OK checks that the folder exists, switches the plugin to it,
' tests the key with a list request and then writes the key, the flags, the data path and tracing.
' The two admin checkboxes are linked so that the export flag can only be on together with the
' admin flag.
Option Strict On
Imports Fenmelix.ACTExpo

Public Class frmPreferences
    ''' <summary>
    ''' Set to the chosen folder only when the data path setting is saved in btnOK_Click, so a
    ''' failed save leaves it as it was.
    ''' </summary>
    Public ReturnedLocation As String

    Private newAppSettingsLocation As ApplicationSettings.Location
    ''' <summary>
    ''' Decides which data file btnOK_Click writes the API key to. It is loaded from the plugin on
    ''' Load, and this form only ever changes it to True.
    ''' </summary>
    Private useDBSpecificAPIKey As Boolean


#Region " Form's subs "
    Private Sub FormLocation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        newAppSettingsLocation = Plugin.AppSettingsLocation

        'Governs whether or not settings on admin rights are active
        chkAdminAdmin.Enabled = UserRoles.isAdministrator(Plugin.ACTAPPL)

        'Get datapath
        txtDataFolder.Text = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH, Nothing)

        'Get the tracing setting
        chkTracing.Checked = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TRACING_ON, Nothing)

        'Get the admin rights
        chkAdminAdmin.Checked = Plugin.GlobalDataFile.GetKeyValue("General", "AdminRequired", "0") = "1"
        ' The flags are stored as "1" or "0", and a missing key reads as "0". Setting Checked
        ' fires the linked handlers, so AdminRequired=0 with AdminRequiredExport=1 loads with both
        ' boxes checked.
        chkAdminExport.Checked = Plugin.GlobalDataFile.GetKeyValue("General", "AdminRequiredExport", "0") = "1"

        txtAPIKey.Text = Plugin.ApiKey

        useDBSpecificAPIKey = Plugin.IsApiKeySpecificToDatabase
    End Sub
#End Region

#Region " Control's events "
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseTemplate.Click
        With FolderBrowser
            .Description = "Locate the folder which will serve as your data folder"

            ' The dialog is preselected only for an existing folder, so a mistyped path is not
            ' passed to SelectedPath.
            If System.IO.Directory.Exists(txtDataFolder.Text) Then
                .SelectedPath = txtDataFolder.Text
            End If

            If .ShowDialog() = DialogResult.OK Then

                txtDataFolder.Text = .SelectedPath

                ' This is a plain string compare with the current path, so the same folder written
                ' with a different case or a trailing slash still counts as different and triggers
                ' the reload.
                If Not txtDataFolder.Text = Plugin.DataPath Then
                    'Then open the target MailChimp.ini and prefill the API Key if found
                    Dim newFile As New Files.OldIniFile(String.Format("{0}\MailChimp.ini", txtDataFolder.Text))

                    txtAPIKey.Text = newFile.GetKeyValue("General", "ApiKey")
                    ' These assignments fire the CheckedChanged handlers, so the pair always ends
                    ' up consistent.
                    chkAdminAdmin.Checked = newFile.GetKeyValue("General", "AdminRequired", "0") = "1"
                    chkAdminExport.Checked = newFile.GetKeyValue("General", "AdminRequiredExport", "0") = "1"
                End If
            End If
        End With
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' When the folder is missing, the dialog stays open and nothing is saved.
        If Not System.IO.Directory.Exists(txtDataFolder.Text) Then
            MessageBox.Show("The Data folder does not exist!", Plugin.ThisAddon.Name)
            txtDataFolder.Focus()
        Else
            ' The old path is kept so the Retry branch below can switch back to it.
            Dim previousDataPath = Plugin.DataPath
            Plugin.DataPath = txtDataFolder.Text

            'Initialize the various data files if necessary
            Plugin.InitializeDataFiles()

            'Next, verify if the Global API Key is recognized by MailChimp Servers
            Dim needCancel As Boolean

            Try
                ' The key counts as valid only if GetLists returns without an exception.
                ' Plugin.ApiKey and the stored key change only on that path.
                Dim dummy As New MailChimpConnectII.MailChimp.MailChimpManager(txtAPIKey.Text.Trim, Nothing)

                'Attempt to connect
                dummy.GetLists(Nothing, 0, 25, "created", "DESC")
                Plugin.ApiKey = txtAPIKey.Text.Trim

                'save the API Key in the appropriate database
                If useDBSpecificAPIKey Then
                    Plugin.DBSpecificDataFile.SetKeyValue("General", "ApiKey", Plugin.ApiKey)
                Else
                    Plugin.GlobalDataFile.SetKeyValue("General", "ApiKey", Plugin.ApiKey)
                End If

            Catch ex As Exception
                ' Select Case True dispatches on the runtime type of the exception.
                Select Case True
                    Case TypeOf ex Is MailChimpConnectII.Errors.MailChimpAPIException
                        Dim serviceException = CType(ex, MailChimpConnectII.Errors.MailChimpAPIException)

                        Select Case serviceException.ErrorType
                            Case MailChimpConnectII.Errors.MailChimpAPIException.ErrorTypeEnum.UnknownError
                                MessageBox.Show("Unable to establish connection to MailChimp Servers. Make sure you're connected to the Internet.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)

                            Case MailChimpConnectII.Errors.MailChimpAPIException.ErrorTypeEnum.NotAuthorized
                                If MessageBox.Show("This API key is not recognized as valid by MailChimp Servers. Click Retry to enter a new one, Cancel to ignore this message.", Plugin.ThisAddon.Name, MessageBoxButtons.RetryCancel, MessageBoxIcon.Error) = DialogResult.Retry Then
                                    If txtAPIKey.Text <> String.Empty Then
                                        txtAPIKey.SelectionStart = 0
                                        txtAPIKey.SelectionLength = txtAPIKey.Text.Length
                                    End If
                                    txtAPIKey.Focus()

                                    ' Retry leaves the dialog open and saves nothing more.
                                    ' Plugin.DataPath is put back to its previous value.
                                    Plugin.DataPath = previousDataPath
                                    ' InitializeDataFiles runs again against the restored path,
                                    ' matching the call made after switching. The flags, data path
                                    ' setting and tracing stay unsaved because of Exit Sub.
                                    Plugin.InitializeDataFiles()
                                    Exit Sub
                                Else
                                    ' Cancel skips the key but still saves the flags, data path
                                    ' and tracing below. Only the dialog result becomes Cancel.
                                    ' After the other errors, saving also continues and the result
                                    ' is OK.
                                    needCancel = True
                                End If

                            Case Else
                                MessageBox.Show(ex.Message, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select

                    Case Else
                        MessageBox.Show(ex.Message, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
            End Try

            ' In VB, CInt(True) is -1, so Math.Abs turns it into "1", and False gives "0". This
            ' matches the "1"/"0" format read on Load.
            Plugin.GlobalDataFile.SetKeyValue("General", "AdminRequired", Math.Abs(CInt(chkAdminAdmin.Checked)).ToString)
            Plugin.GlobalDataFile.SetKeyValue("General", "AdminRequiredExport", Math.Abs(CInt(chkAdminExport.Checked)).ToString)

            ' Settings are always written record-based, whatever value Load read.
            newAppSettingsLocation = ApplicationSettings.Location.RecordBased

            ' Tracing is applied and saved, and ReturnedLocation is set, only when the data path
            ' setting was stored.
            If Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DATAPATH, txtDataFolder.Text, newAppSettingsLocation) = True Then
                ReturnedLocation = txtDataFolder.Text
                Plugin.TraceLog.TracingOn = chkTracing.Checked

                'Try to set tracing within the monitor dll, if linked
                Try
                    ' This call can throw when the monitoring library is not linked, and that
                    ' failure is deliberately ignored.
                    Fenmelix.ActMonitoring.Plugin.SetTracing(chkTracing.Checked)
                Catch ex As Exception
                    'If not, we can go on
                End Try

                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.TRACING_ON, chkTracing.Checked, newAppSettingsLocation)
            Else
                'show an error message if roaming location for settings is not reachable
                Fenmelix.ACTExpo.ApplicationSettings.ShowUnableToAccessErrorMessage(newAppSettingsLocation, Plugin.ThisAddon)
            End If

            ' needCancel is set only by choosing Cancel on the invalid-key prompt.
            If needCancel Then
                Me.DialogResult = DialogResult.Cancel
            Else
                Me.DialogResult = DialogResult.OK
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            ' The page opens with whatever program Windows has registered for URLs. If that fails,
            ' the message below tells the user how to find the page.
            Process.Start("http://kb.mailchimp.com/article/where-can-i-find-my-api-key/")
        Catch ex As Exception
            MessageBox.Show("You don't have any program set up in Windows to open a URL. Go to the MailChimp site and search for 'Where can I find my api key?' in their help page.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub chkAdminExport_CheckedChanged(sender As Object, e As EventArgs) Handles chkAdminExport.CheckedChanged
        ' Checking export forces admin on. The admin handler then does nothing because admin is
        ' checked, so the two handlers never loop.
        If chkAdminExport.Checked Then
            chkAdminAdmin.Checked = True
        End If
    End Sub

    Private Sub chkAdminAdmin_CheckedChanged(sender As Object, e As EventArgs) Handles chkAdminAdmin.CheckedChanged
        ' Unchecking admin clears export. The export handler then does nothing because export is
        ' unchecked.
        If chkAdminAdmin.Checked = False Then
            chkAdminExport.Checked = False
        End If
    End Sub

    Private Sub mnuDifferentAPIKey_Click(sender As Object, e As EventArgs) Handles mnuDifferentAPIKey.Click
        ' The box is cleared for a new key. It goes to the database-specific file on OK only if
        ' the key passes the GetLists test.
        useDBSpecificAPIKey = True
        txtAPIKey.Text = String.Empty
    End Sub


#End Region
End Class
