' Lets the user view and change the style folder kept in the add-in's local application settings.
' Load fills the text box from the STYLE_FOLDER setting. Browse opens a folder picker. OK saves
' the text to the same setting only when the folder exists. Otherwise it shows an error and leaves
' the dialog open.
Imports System.Windows.Forms
Imports Fenmelix.ACTExpo


Public Class frmPreferences


    Private Sub FormLocation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dataFolder As String
        dataFolder = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.STYLE_FOLDER, _
      Fenmelix.ACTExpo.ApplicationSettings.Location.Local)
        txtFolder.Text = dataFolder
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseTemplate.Click
        With FolderBrowser
            .Description = "Locate the folder which will serve as your Data Folder"
            ' The picker starts from the typed path only when that folder exists. Otherwise it
            ' keeps its own default.
            If IO.Directory.Exists(txtFolder.Text) Then
                .SelectedPath = txtFolder.Text
            End If
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                txtFolder.Text = .SelectedPath
            End If
        End With
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If IO.Directory.Exists(txtFolder.Text) = False Then
            MessageBox.Show("The Data folder does not exist or is not accessible!", Plugin.ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtFolder.Focus()

            ' Returning before DialogResult is set keeps the modal dialog open so the path can be
            ' corrected.
            Return
        End If

        ' Saved with Location.Local, the same location Load reads, so the next Load shows this
        ' value.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.STYLE_FOLDER, txtFolder.Text, _
      Fenmelix.ACTExpo.ApplicationSettings.Location.Local)

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
