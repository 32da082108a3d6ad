' Edits the one data-folder setting in a fixed dialog. The constructor fills the text box from
' whichever location holds the setting, Browse can replace that text with a picked folder, and OK
' writes the trimmed text to the database location. Cancel closes the dialog through its
' DialogResult and writes nothing.
Imports Fenmelix.ACTExpo

''' <summary>
''' The preferences: the folder of the scheme and rule files. OK keeps it; it takes effect when the
''' host starts again.
''' </summary>
Public Class frmPreferences
    Inherits Form

    Friend WithEvents txtDataFolder As New TextBox With {.Name = "txtDataFolder", .Location = New Point(12, 30), .Width = 360}
    Friend WithEvents btnBrowse As New Button With {.Name = "btnBrowse", .Text = "...", .Location = New Point(378, 28), .Width = 30}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(252, 64)}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(333, 64), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Preferences"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(420, 100)
        Controls.AddRange({New Label With {.Text = "Data folder:", .Location = New Point(12, 10), .AutoSize = True}, txtDataFolder, btnBrowse, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        txtDataFolder.Text = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH)
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        ' The picker opens at the folder already typed, and if the user cancels it, the text box
        ' keeps its value.
        Using dialog As New FolderBrowserDialog With {.SelectedPath = txtDataFolder.Text}
            If dialog.ShowDialog(Me) = DialogResult.OK Then txtDataFolder.Text = dialog.SelectedPath
        End Using
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Text made only of spaces counts as empty, and returning without setting DialogResult
        ' keeps the dialog open for a correction.
        If txtDataFolder.Text.Trim = String.Empty Then
            MessageBox.Show("Please choose the data folder.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        ' The value is read from all locations but written only to the database location.
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.DATAPATH, txtDataFolder.Text.Trim, ApplicationSettings.Location.Database)
        DialogResult = DialogResult.OK
    End Sub
End Class
