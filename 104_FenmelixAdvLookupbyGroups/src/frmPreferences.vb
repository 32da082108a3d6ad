' Lets the user view and change the stored-lookup folder and several on/off options, then writes
' them back to the add-in's application settings. On load, each checkbox is filled from
' GetSettingFromAllLocations, and newAppSettingsLocation starts from Plugin.AppSettingsLocation.
' On OK, the folder is validated, the target location is chosen, and the folder is written before
' the flags. The dialog closes only if that folder write succeeds. Browse picks a folder, and Test
' opens and closes an OLE connection to report whether it connects.
Imports Fenmelix.ACTExpo

Public Class frmPreferences
	''' <summary>
	''' Location that OK writes to. It is seeded on load, then reset in OK from the All Users
	''' checkbox and from whether moving the folder setting succeeded.
	''' </summary>
	Private newAppSettingsLocation As ApplicationSettings.Location

	Private Sub frmPreferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		Me.txtFolder.Text = Plugin.SchemeFolder
		Me.chkAllUsers.Checked = (Plugin.AppSettingsLocation = ApplicationSettings.Location.ForAllUsersOfThisComputer)
		Me.newAppSettingsLocation = Plugin.AppSettingsLocation

		' Each returned value is assigned straight to Checked, so every one of these settings must
		' convert to a Boolean.
		Me.chkDoNotLoadTreeview.Checked = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DONOTLOADTREEVIEW)
		Me.chkNoContactCount.Checked = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.NOCONTACTCOUNT)
		Me.chkDisplayOnlyTopLevel.Checked = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.ONLYTOPLEVEL)
		Me.chkLoadLastLookup.Checked = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LOADLASTLOOKUP)
		Me.chkNeverSave.Checked = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.NOSAVEPROMPT)
		Me.chkDoNotUseOLE.Checked = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DONOTUSEOLE)
	End Sub

	Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		' Closes without writing any setting.
		Me.DialogResult = DialogResult.Cancel
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		' An empty box also fails this check, and the dialog stays open because DialogResult is
		' not set.
		If Not (System.IO.Directory.Exists(Me.txtFolder.Text)) Then
			MessageBox.Show("The Data folder does not exist!", Plugin.ThisAddon.Name)
			Me.txtFolder.Focus()
		Else
			' The separator from GetFolderSeparator is appended before the path is stored
			' anywhere.
			If Me.txtFolder.Text <> String.Empty Then Me.txtFolder.Text &= ACTExpo.Windows.Windows.GetFolderSeparator(Me.txtFolder.Text)

			If Me.chkAllUsers.Checked Then
				Me.newAppSettingsLocation = ApplicationSettings.Location.ForAllUsersOfThisComputer
				' Moving to all users first writes the all-users folder, then deletes the per-user
				' folder; if that delete fails, everything is saved for the current user only and
				' the per-user options are left in place.
				If Not Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.SCHEMEFOLDER, Me.txtFolder.Text, ApplicationSettings.Location.ForAllUsersOfThisComputer) Then
					' The failed all-users write is reported by the save below.
				ElseIf Not Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.SCHEMEFOLDER, ApplicationSettings.Location.ForCurrentUserOnly) Then
					' The folder setting now sits in both locations, and the user is told the move
					' failed.
					ApplicationSettings.ShowUnableToAccessErrorMessage(ApplicationSettings.Location.ForCurrentUserOnly, Plugin.ThisAddon, "Can't change the preferences from Current User to All Users.")
					' Falling back means the save below writes the folder and every flag for the
					' current user.
					Me.newAppSettingsLocation = ApplicationSettings.Location.ForCurrentUserOnly
				Else
					Me.newAppSettingsLocation = ApplicationSettings.Location.ForAllUsersOfThisComputer
					' Per-user flag copies are removed only after the folder moved, since the save
					' below rewrites them in the all-users location.
					Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.ONLYTOPLEVEL, ApplicationSettings.Location.ForCurrentUserOnly)
					Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.DONOTLOADTREEVIEW, ApplicationSettings.Location.ForCurrentUserOnly)
					Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.NOCONTACTCOUNT, ApplicationSettings.Location.ForCurrentUserOnly)
					Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.LOADLASTLOOKUP, ApplicationSettings.Location.ForCurrentUserOnly)
					Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.NOSAVEPROMPT, ApplicationSettings.Location.ForCurrentUserOnly)
					Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.DONOTUSEOLE, ApplicationSettings.Location.ForCurrentUserOnly)
				End If
			Else
				' Unchecking does not delete any all-users values; later writes simply go to the
				' current user.
				Me.newAppSettingsLocation = ApplicationSettings.Location.ForCurrentUserOnly
			End If

			' The folder is written again to the chosen location, and this write gates the rest.
			' On failure, no flag is saved and the dialog stays open.
			If Not Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.SCHEMEFOLDER, Me.txtFolder.Text, Me.newAppSettingsLocation) Then
				If Me.newAppSettingsLocation = ApplicationSettings.Location.ForAllUsersOfThisComputer Then
					' For the all-users location, the message also suggests unchecking the option,
					' which would switch saving to the current user.
					ApplicationSettings.ShowUnableToAccessErrorMessage(Me.newAppSettingsLocation, Plugin.ThisAddon, "You may also try to uncheck the '" & Me.chkAllUsers.Text & "' option.")
				Else
					ApplicationSettings.ShowUnableToAccessErrorMessage(Me.newAppSettingsLocation, Plugin.ThisAddon)
				End If
			Else
				' The return values of these flag writes are not checked, so a failed flag write
				' still closes the dialog with OK.
				Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ONLYTOPLEVEL, Me.chkDisplayOnlyTopLevel.Checked, Me.newAppSettingsLocation)
				Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DONOTLOADTREEVIEW, Me.chkDoNotLoadTreeview.Checked, Me.newAppSettingsLocation)
				Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NOCONTACTCOUNT, Me.chkNoContactCount.Checked, Me.newAppSettingsLocation)
				Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LOADLASTLOOKUP, Me.chkLoadLastLookup.Checked, Me.newAppSettingsLocation)
				Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NOSAVEPROMPT, Me.chkNeverSave.Checked, Me.newAppSettingsLocation)
				Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DONOTUSEOLE, Me.chkDoNotUseOLE.Checked, Me.newAppSettingsLocation)

				Me.DialogResult = DialogResult.OK
			End If
		End If
	End Sub

	Private Sub btnBrowseTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseTemplate.Click
		With Me.FolderBrowser
			.Description = "Locate the folder which will serve as your Stored Lookup Folder"
			' The current folder is preselected only when it exists.
			If System.IO.Directory.Exists(Me.txtFolder.Text) Then .SelectedPath = Me.txtFolder.Text
			If .ShowDialog() = DialogResult.OK Then Me.txtFolder.Text = .SelectedPath
		End With
	End Sub


	Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
		' A connection counts as successful only when OpenConnection returns ConnectionState.Open.
		Dim olebase As New ActOLE(Plugin.ACTAPPL)
		If olebase.OpenConnection() = ConnectionState.Open Then
			MessageBox.Show("Connection was successful!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
		Else
			MessageBox.Show("Unable to connect!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
		End If

		' Closing is attempted after both outcomes. Any exception from it is swallowed, so the
		' message above is the only feedback.
		Try
			olebase.CloseConnection()
		Catch ex As Exception
		End Try
	End Sub
End Class
