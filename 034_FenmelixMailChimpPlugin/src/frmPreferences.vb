
''' <summary>
''' The preferences: the account's API key, the folder of the data files (ReturnedLocation, which
''' the main window makes the data path), the log's tracing, and whether only administrators open the
''' preferences and field maps.
''' </summary>
Public Class frmPreferences
    Inherits System.Windows.Forms.Form

    Friend ReadOnly txtAPIKey As New TextBox With {.Name = "txtAPIKey", .Location = New Point(110, 12), .Width = 290}
    Friend ReadOnly txtDataFolder As New TextBox With {.Name = "txtDataFolder", .Location = New Point(110, 42), .Width = 290}
    Friend ReadOnly chkTracing As New CheckBox With {.Name = "chkTracing", .Text = "Write every call to the MailChimp server in the log", .Location = New Point(12, 75), .AutoSize = True}
    Friend ReadOnly chkAdminRequired As New CheckBox With {.Name = "chkAdminRequired", .Text = "Only administrators change the preferences and field maps", .Location = New Point(12, 100), .AutoSize = True}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(244, 135)}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(325, 135), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Preferences"
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(415, 170)
        Controls.AddRange(New Control() {New Label With {.Text = "API Key:", .Location = New Point(12, 15), .AutoSize = True}, txtAPIKey,
                                         New Label With {.Text = "Data folder:", .Location = New Point(12, 45), .AutoSize = True}, txtDataFolder,
                                         chkTracing, chkAdminRequired, btnOK, btnCancel})
        ' Enter runs the OK click, and Escape the Cancel button.
        AcceptButton = btnOK : CancelButton = btnCancel
        txtAPIKey.Text = APIKEY
        chkTracing.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.TRACING_ON, Fenmelix.ACTExpo.ApplicationSettings.Location.CurrentUser)
        ' Only "1" checks the box; a missing key reads as "0".
        chkAdminRequired.Checked = GlobalDataFile.GetKeyValue("General", "AdminRequired", "0") = "1"
    End Sub

    ''' <summary>The data folder chosen.</summary>
    Public ReadOnly Property ReturnedLocation As String
        Get
            ' The value is trimmed here, so the folder created and the one the caller reads are
            ' the same string.
            Return txtDataFolder.Text.Trim()
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' A key of only spaces counts as blank.
        If txtAPIKey.Text.Trim() = "" Then
            MessageBox.Show("Please enter your MailChimp API key.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Try
            ' CreateDirectory does nothing for an existing folder and throws for an empty or
            ' invalid path, so a blank data folder is refused here.
            IO.Directory.CreateDirectory(ReturnedLocation)
        Catch ex As Exception
            MessageBox.Show("Unable to use this data folder: " & ex.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        ' Nothing is stored until both checks pass, so a refused key or folder leaves the key,
        ' tracing and admin setting as they were.
        APIKEY = txtAPIKey.Text.Trim()
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.TRACING_ON, chkTracing.Checked, Fenmelix.ACTExpo.ApplicationSettings.Location.CurrentUser)
        ' Besides being saved for the user, the choice applies to the running log at once.
        TraceLog.TracingOn = chkTracing.Checked
        ' Stored as "1" or "0", matching the test that checks the box when the form opens.
        GlobalDataFile.SetKeyValue("General", "AdminRequired", If(chkAdminRequired.Checked, "1", "0"))
        DialogResult = DialogResult.OK
    End Sub
End Class
