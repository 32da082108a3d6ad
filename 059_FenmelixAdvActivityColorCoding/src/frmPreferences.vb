Public Class frmPreferences

#Region "Declarations"

    ''' <summary>
    ''' Holds the data folder only after a successful OK; otherwise it stays Nothing.
    ''' </summary>
    Public ReturnedLocation As String ' Stores the returned location

#End Region

#Region "Standard Events"

    Private Sub FormLocation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        chkAllUsers.Checked = (Plugin.AppSettingsLocation = Fenmelix.ACTExpo.ApplicationSettings.Location.All_Users)
        txtDataFolder.Text = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH)
        chkAllowManual.Checked = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.ALLOWMANUAL)
        chkAdmin.Checked = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.RESTRICTED_ADMIN)

    End Sub

#End Region

#Region "Custom Events"

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseTemplate.Click

        With FolderBrowser
            .Description = "Locate the folder which will serve as your data folder"
            ' A folder that does not exist is not preselected, so the browser opens at its default
            ' path.
            If System.IO.Directory.Exists(txtDataFolder.Text) Then .SelectedPath = txtDataFolder.Text
            If (.ShowDialog = Windows.Forms.DialogResult.OK) Then txtDataFolder.Text = .SelectedPath
        End With

    End Sub

    ''' <summary>
    ''' The form closes only when DialogResult is set, so a missing folder or a failed save leaves
    ''' the dialog open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Does the directory exists?
        If Not System.IO.Directory.Exists(txtDataFolder.Text) Then
            MessageBox.Show("The Data folder does not exist!", Plugin.ThisAddon.Name)
            txtDataFolder.Focus()
            Exit Sub
        End If

        If chkAllUsers.Checked = True Then
            Plugin.AppSettingsLocation = Fenmelix.ACTExpo.ApplicationSettings.Location.All_Users ' Forces the use of the All_Users location

            ' The data path is written to All Users first, so Current User keeps its entries when
            ' All Users can't be written. Its delete then doubles as the access check: if it
            ' cannot be removed from Current User, the switch to All Users is abandoned.
            If Not Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DATAPATH, txtDataFolder.Text, Fenmelix.ACTExpo.ApplicationSettings.Location.All_Users) Then
                ' The failed All Users write is reported by the save below.
            ElseIf Not Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.DATAPATH, Fenmelix.ACTExpo.ApplicationSettings.Location.Just_Me) Then ' try to delete the setting from Current User
                ' Unable to delete Current User entry because of access denied
                Fenmelix.ACTExpo.ApplicationSettings.ShowUnableToAccessErrorMessage(Fenmelix.ACTExpo.ApplicationSettings.Location.Just_Me, Plugin.ThisAddon, "Can't change the preferences from Current User to All Users.")
                ' Falling back here means the save below writes to Current User even though the
                ' box stays checked.
                Plugin.AppSettingsLocation = Fenmelix.ACTExpo.ApplicationSettings.Location.Just_Me ' Keep using Current User instead of All Users
            Else
                Plugin.AppSettingsLocation = Fenmelix.ACTExpo.ApplicationSettings.Location.All_Users

                ' From now on, use All_Users entries for the rest of the application
                ' Eliminate any entries under Current User

                Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.RESTRICTED_ADMIN, Fenmelix.ACTExpo.ApplicationSettings.Location.Just_Me)
                ' These deletes are attempted only after the data path delete succeeded, and their
                ' results are ignored.
                Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.ALLOWMANUAL, Fenmelix.ACTExpo.ApplicationSettings.Location.Just_Me)

            End If
        Else
            Plugin.AppSettingsLocation = Fenmelix.ACTExpo.ApplicationSettings.Location.Just_Me ' Use Current User to store the preferences
        End If

        ' Registers the settings
        If Not Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DATAPATH, txtDataFolder.Text, Plugin.AppSettingsLocation) Then
            ' Suggesting the per-user option only makes sense when the failed write was to All
            ' Users.
            If (Plugin.AppSettingsLocation = Fenmelix.ACTExpo.ApplicationSettings.Location.All_Users) Then
                Fenmelix.ACTExpo.ApplicationSettings.ShowUnableToAccessErrorMessage(Plugin.AppSettingsLocation, Plugin.ThisAddon, "You may also try to uncheck the '" & chkAllUsers.Text & "' option.")
            Else
                Fenmelix.ACTExpo.ApplicationSettings.ShowUnableToAccessErrorMessage(Plugin.AppSettingsLocation, Plugin.ThisAddon)
            End If

        Else
            ' The other settings are written only after the data path write succeeds; their own
            ' results are not checked, and the in-memory flags are updated regardless.
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ALLOWMANUAL, chkAllowManual.Checked, Plugin.AppSettingsLocation)
            Plugin.allowManualChanges = chkAllowManual.Checked

            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.RESTRICTED_ADMIN, chkAdmin.Checked, Plugin.AppSettingsLocation)
            Plugin.administrationIsRestricted = chkAdmin.Checked AndAlso Not Fenmelix.ACTExpo.UserRoles.isAdministrator(Plugin.ACTAPPL)

            ' Stores the location so that the calling procedure can use it without reading from registry
            ReturnedLocation = txtDataFolder.Text

            ' The return value of the dialog
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

#End Region

End Class
