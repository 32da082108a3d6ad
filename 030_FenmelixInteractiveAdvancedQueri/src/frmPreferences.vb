' Edits the add-in's preferences: the data folder, stored through the application settings either
' per user or for all users, and three yes/no options kept in an ini file inside that folder.
' Loading reads the folder from whichever settings location holds it and reads the options from
' the current ini file. Confirming picks a settings location and writes the folder there. Only if
' that write succeeds does it point the plugin at a new ini file in the chosen folder and save the
' options to it. The form closes by setting DialogResult, so the caller shows it modally.
Imports System.IO
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Files
Public Class frmPreferences

    ''' <summary>
    ''' Location chosen in btnOK_Click; the final folder write and its error message both use it.
    ''' </summary>
    Private newAppSettingsLocation As ApplicationSettings.Location

    Private Sub frmPreferences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtDataFolder.Text = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATA_FOLDER)
        ' Options are stored as the strings "True" and "False"; a missing key takes the default
        ' given, and any other text reads as unchecked.
        chkRememberValues.Checked = Plugin.iniFile.GetKeyValue("Settings", "RememberValues", "True") = "True"
        chkNoMenu.Checked = Plugin.iniFile.GetKeyValue("Settings", "ShowMenu", "True") = "True"
        chkRegularExtensions.Checked = Plugin.iniFile.GetKeyValue("Settings", "UseRegularExtensions", "False") = "True"
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' An empty folder keeps the dialog open with an error, since the ini path below is built
        ' from this text.
        If (txtDataFolder.Text = String.Empty) Then
            MessageBox.Show("You need to select a data folder!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            If (chkAllUsers.Checked) Then
                ' The setting is saved for all users first, so the current-user copy is removed
                ' only once that worked.
                If (Not Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DATA_FOLDER, txtDataFolder.Text, ApplicationSettings.Location.LOCAL_MACHINE)) Then
                    ' The failed all-users write is reported by the save below.
                    newAppSettingsLocation = ApplicationSettings.Location.LOCAL_MACHINE
                ElseIf (Not Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.DATA_FOLDER, ApplicationSettings.Location.CURRENT_USER)) Then
                    ApplicationSettings.ShowUnableToAccessErrorMessage(ApplicationSettings.Location.CURRENT_USER, Plugin.ThisAddon, "Can't change the preferences from Current User to All Users.")
                    ' If we are unable to delete the setting for the current user, then we can only save this new setting for the current user!
                    newAppSettingsLocation = ApplicationSettings.Location.CURRENT_USER
                Else
                    newAppSettingsLocation = ApplicationSettings.Location.LOCAL_MACHINE
                    Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.DATA_FOLDER, ApplicationSettings.Location.CURRENT_USER)
                End If
            Else
                newAppSettingsLocation = ApplicationSettings.Location.CURRENT_USER
            End If

            ' Writes the folder to the chosen location. After a failed all-users write this
            ' retries LOCAL_MACHINE, so the failure is reported here; after a failed current-user
            ' delete it saves for the current user only.
            If (Not Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DATA_FOLDER, txtDataFolder.Text, newAppSettingsLocation)) Then
                If (newAppSettingsLocation = ApplicationSettings.Location.LOCAL_MACHINE) Then
                    ApplicationSettings.ShowUnableToAccessErrorMessage(newAppSettingsLocation, Plugin.ThisAddon, "You may also try to uncheck the '" & chkAllUsers.Text & "' option.")
                Else
                    ApplicationSettings.ShowUnableToAccessErrorMessage(newAppSettingsLocation, Plugin.ThisAddon)
                End If
            Else
                ' The ini file is named after the core database, so a database named Sales gives
                ' Sales.ini in the new folder; options written below go there, not to the old
                ' file.
                Plugin.iniFile = New OldIniFile(Path.Combine(txtDataFolder.Text, String.Format("{0}.ini", ACTFunctions.GetCoreDatabaseName(Plugin.ACTAPPL))))

                Plugin.iniFile.SetKeyValue("Settings", "ShowMenu", IIf(chkNoMenu.Checked, "True", "False"))
                Plugin.iniFile.SetKeyValue("Settings", "UseRegularExtensions", IIf(chkRegularExtensions.Checked, "True", "False"))
                Plugin.iniFile.SetKeyValue("Settings", "RememberValues", IIf(chkRememberValues.Checked, "True", "False"))

                ' Closes the modal form; every failure path above leaves DialogResult unset, so
                ' the form stays open.
                DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnBrowseFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFolder.Click
        With FolderBrowser
            .Description = "Locate the folder which will serve as your Data Folder"

            ' Preselects the typed path only when it names an existing directory; a cancelled
            ' browse leaves the text unchanged.
            If (Directory.Exists(txtDataFolder.Text)) Then
                .SelectedPath = txtDataFolder.Text
            End If

            If (.ShowDialog() = DialogResult.OK) Then
                txtDataFolder.Text = .SelectedPath
            End If
        End With
    End Sub
End Class
