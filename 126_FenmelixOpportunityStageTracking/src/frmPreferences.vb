' Lets the user pick the add-on's data folder and set three General options. Load fills the
' controls from stored settings. Browsing to a different folder saves it at once and reloads two
' checkboxes from the ini file. OK writes all three checkboxes to the ini file, but only if the
' folder exists.
Imports Fenmelix.ActExpo
Imports System.IO
Public Class frmPreferences

    Public ReturnedLocation As String


    Private Sub FormLocation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtDataFolder.Text = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATA_FOLDER)

        chkAdminAdmin.Checked = AdminRequiredToEditDelete()
        chkStageNumber.Checked = Plugin.ShouldDisplayStageNumber()

        chkColorize.Checked = Plugin.AlwaysColorizeListview()


    End Sub

    Private Sub LoadSettings()
        ' A missing key defaults to "1", so an option reads as checked until the ini file says
        ' otherwise.
        chkAdminAdmin.Checked = iniFile.GetKeyValue("General", "AdminRequired", "1") = "1"
        chkStageNumber.Checked = iniFile.GetKeyValue("General", "ShowStageNumber", "1") = "1"
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowseTemplate.Click
        With FolderBrowser
            .Description = "Locate the folder which will serve as your data folder"

            If IO.Directory.Exists(txtDataFolder.Text) Then
                .SelectedPath = txtDataFolder.Text

            End If

            ' Show the dialog and get result.
            Dim result As DialogResult = .ShowDialog()
            If result = System.Windows.Forms.DialogResult.OK Then
                txtDataFolder.Text = .SelectedPath

                ' The new folder is stored before InitializeIniFile and LoadSettings run, so the
                ' checkboxes are reread after the switch.
                If txtDataFolder.Text <> Plugin.DataFolder Then
                    ThisAddon.ApplicationSettings.SetSetting(AppSettings.DATA_FOLDER, txtDataFolder.Text, ACTExpo.ApplicationSettings.Location.C1WinACT)

                    InitializeIniFile()
                    LoadSettings()
                End If
            End If
        End With


    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'Attempt to write the settings

        If Not IO.Directory.Exists(txtDataFolder.Text) Then
            ' Returning without setting DialogResult keeps the dialog open so the user can correct
            ' the path.
            MessageBox.Show("The Data folder does not exist!", ThisAddon.Name)
            txtDataFolder.Focus()
            Exit Sub
        End If

        ' CInt(True) is -1 in VB, so Math.Abs stores 1 for checked and 0 for unchecked, the form
        ' LoadSettings compares against.
        iniFile.SetKeyValue("General", "AdminRequired", Math.Abs(CInt(chkAdminAdmin.Checked)))
        iniFile.SetKeyValue("General", "ShowStageNumber", Math.Abs(CInt(chkStageNumber.Checked)))


        iniFile.SetKeyValue("General", "AlwaysColorize", Math.Abs(CInt(chkColorize.Checked)))

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' A data folder already chosen through Browse stays saved and is not reverted here.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

End Class
