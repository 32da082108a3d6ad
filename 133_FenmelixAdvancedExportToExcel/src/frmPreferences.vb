' Edits the add-on's preferences: a template folder, an export folder and two on/off options. Load
' fills the controls from the stored settings, the two Browse buttons pick folders with one shared
' folder dialog, and OK checks that both folders exist before writing all four values back and
' closing the dialog with an OK result.
Imports Fenmelix.ActExpo
Imports Fenmelix.ActExpo.ApplicationSettings

Imports Act.Framework

Public Class frmPreferences

    ''' <summary>
    ''' Allow user to configure where we find our template workbooks
    ''' </summary>
    Private Sub FormLocation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txtDataFolder.Text = ThisAddon.ApplicationSettings.GetSetting(AppSettings.REPORT_FOLDER, ApplicationSettings.Location.Shared)
        txtExportFolder.Text = ThisAddon.ApplicationSettings.GetSetting(AppSettings.EXPORT_FOLDER, ApplicationSettings.Location.Shared)
        ' The two options are read across all settings locations, while the folders come only from
        ' the Shared location; saving writes every value to Shared.
        chkAdminOnly.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.ONLY_ADMIN)
        rbPromptForName.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.PROMPT_FOR_NAME)
    End Sub

    ''' <summary>
    ''' Mouse Click on the Browse Button
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseTemplate.Click
        With FolderBrowser
            .Description = "Locate the folder which will serve as your template folder "
            ' The current text is preselected only when it names an existing directory; otherwise
            ' the dialog opens at its own default.
            If IO.Directory.Exists(txtDataFolder.Text) Then
                .SelectedPath = txtDataFolder.Text
            End If
            ' Cancelling the browse leaves the typed path unchanged.
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                txtDataFolder.Text = .SelectedPath
            End If
        End With
    End Sub

    ''' <summary>
    ''' User accepts the dialog.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The template folder is checked first; on the first failure that box gets focus and the
        ' handler returns, so nothing is saved and the form stays open.
        If IO.Directory.Exists(txtDataFolder.Text) = False Then
            MessageBox.Show("The Template folder does not exist!", ThisAddon.Name)
            txtDataFolder.Focus()
            Exit Sub
        End If

        If IO.Directory.Exists(txtExportFolder.Text) = False Then
            MessageBox.Show("The Export folder does not exist!", ThisAddon.Name)
            txtExportFolder.Focus()
            Exit Sub
        End If

        ' This is reached only after both folders pass the checks, so invalid paths are never
        ' stored.
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.REPORT_FOLDER, txtDataFolder.Text, ApplicationSettings.Location.Shared)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.EXPORT_FOLDER, txtExportFolder.Text, ApplicationSettings.Location.Shared)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.ONLY_ADMIN, chkAdminOnly.Checked, ApplicationSettings.Location.Shared)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.PROMPT_FOR_NAME, rbPromptForName.Checked, ApplicationSettings.Location.Shared)

        ' On a form shown with ShowDialog, setting DialogResult closes it and returns OK to the
        ' caller.
        DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' User rejects the dialog
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub


    ''' <summary>
    ''' Mouse Click on the Browse Button
    ''' </summary>
    Private Sub btnBrowseExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseExport.Click
        ' The same FolderBrowser is reused, so each handler sets its own Description and starting
        ' path.
        With FolderBrowser
            .Description = "Locate the folder which will serve as your Export folder "
            If IO.Directory.Exists(txtExportFolder.Text) Then
                .SelectedPath = txtExportFolder.Text
            End If
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                txtExportFolder.Text = .SelectedPath
            End If
        End With
    End Sub

End Class
