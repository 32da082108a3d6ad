' Preferences dialog for choosing a data folder and a restricted-admin flag. On load it fills both
' controls from whichever settings location holds each value. OK checks that the folder exists,
' then writes both settings to the ActOptions location and exposes the chosen folder through
' ReturnedLocation. Only administrators can change the admin checkbox.
Imports Fenmelix.ACTExpo
Imports System.Windows.Forms
Imports Fenmelix.ACTExpo.ApplicationSettings

Public Class frmPreferences

    ''' <summary>
    ''' Set to the chosen folder only after the data path was stored; otherwise it keeps its
    ''' previous value.
    ''' </summary>
    Public ReturnedLocation As String
    Private newAppSettingsLocation As Fenmelix.ACTExpo.ApplicationSettings.Location

    Private Sub FormLocation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        chkAdmin.Enabled = UserRoles.isAdministrator(ACTAPPL)

        Dim foundLocation As Fenmelix.ACTExpo.ApplicationSettings.Location = Nothing
        txtDataFolder.Text = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH, foundLocation)
        foundLocation = Nothing
        chkAdmin.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.RESTRICTED_ADMIN, foundLocation)
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseTemplate.Click
        With FolderBrowser
            .Description = "Locate the folder which will serve as your data folder"
            ' Starts the browser at the current folder only if that folder exists; otherwise the
            ' browser's default start is used.
            If System.IO.Directory.Exists(txtDataFolder.Text) Then .SelectedPath = txtDataFolder.Text
            If .ShowDialog() = DialogResult.OK Then
                txtDataFolder.Text = .SelectedPath
            End If
        End With
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' A missing folder keeps the dialog open and returns focus to the text box for correction.
        If Not System.IO.Directory.Exists(txtDataFolder.Text) Then
            System.Windows.Forms.MessageBox.Show("The Data Folder does not exist!", ThisAddon.Name)
            Me.txtDataFolder.Focus()
        Else
            newAppSettingsLocation = Fenmelix.ACTExpo.ApplicationSettings.Location.ActOptions
            Dim success As Boolean = ThisAddon.ApplicationSettings.SetSetting(AppSettings.DATAPATH, txtDataFolder.Text, newAppSettingsLocation)


            ' If this write fails, the admin flag is not saved, but the dialog still closes with
            ' OK below.
            If Not success Then
                Fenmelix.ACTExpo.ApplicationSettings.ShowUnableToAccessErrorMessage(newAppSettingsLocation, ThisAddon)
            Else
                ReturnedLocation = txtDataFolder.Text
                ThisAddon.ApplicationSettings.SetSetting(AppSettings.RESTRICTED_ADMIN, chkAdmin.Checked, newAppSettingsLocation)

            End If
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
