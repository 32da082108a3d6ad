Public Class frmAdvancedPreferences

    Private bLoading As Boolean

    Private Sub frmAdvancedPreferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The flag stays set while the controls are filled, so that checking rbSound here does not
        ' play the sound through rbSound_CheckedChanged.
        bLoading = True

        ' temp folder
        txtTempFolder.Text = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMP_FOLDER_LOCATION)

        ' Excel exe location
        txtExcelFile.Text = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.EXCEL_EXECUTABLE_PATH)

        ' rb for sound/confirm
        If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SHOW_ATTACH_CONFIRMATION) Then
            rbShowConfirmation.Checked = True
            rbSound.Checked = False
        Else
            rbShowConfirmation.Checked = False
            rbSound.Checked = True
        End If

        ' icons
        txtIcon.Text = OppTabCommandText
        chkIconWithoutText.Checked = OppTabShowIconWithoutText

        ' excel
        chkNoExcel.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.USE_EXCEL_DEFAULT_PROGRAM)
        chkDoNotCheckFileFormat.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DONOT_CHECK_FILE_FORMAT)

        ' returned data
        chkDoNotDeleteReturnedData.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DONOT_DELETE_RETURNFILE)

        ' current record
        chkMonitor.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.USE_MONITOR)

        bLoading = False
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' save the temp folder
        If txtTempFolder.Text <> String.Empty Then
            ' The stored folder always ends with a backslash. An empty field removes the stored
            ' value instead of saving an empty string.
            If Strings.Right(txtTempFolder.Text, 1) <> "\" Then
                ' need to add it
                txtTempFolder.Text += "\"
            End If
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.TEMP_FOLDER_LOCATION, txtTempFolder.Text, AppSettingsLocation)
        Else
            ' empty - delete the setting from the registry
            ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.TEMP_FOLDER_LOCATION, AppSettingsLocation)
        End If

        ' save the rb
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.SHOW_ATTACH_CONFIRMATION, rbShowConfirmation.Checked, AppSettingsLocation)

        ' save the location of the Excel file
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.EXCEL_EXECUTABLE_PATH, txtExcelFile.Text, AppSettingsLocation)

        ' See if we should use the default windows program for existing Excel file
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.USE_EXCEL_DEFAULT_PROGRAM, chkNoExcel.Checked, AppSettingsLocation)

        ' see if we should not check the file format
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.DONOT_CHECK_FILE_FORMAT, chkDoNotCheckFileFormat.Checked, AppSettingsLocation)

        ' to delete or not to delete? that is the question
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.DONOT_DELETE_RETURNFILE, chkDoNotDeleteReturnedData.Checked, AppSettingsLocation)

        ' monitor setting
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.USE_MONITOR, chkMonitor.Checked, AppSettingsLocation)

        ' it is not mandatory anymore
        If txtExcelFile.Text <> String.Empty Then
            ' An empty field leaves the current in-memory path unchanged, though the saved setting
            ' becomes empty.
            pathToExcelExecutable = txtExcelFile.Text
        End If

        ' The command in the opp tab
        Dim sNewCommandText As String = txtIcon.Text
        ' The default is also written back to the textbox, because the ini file below is written
        ' from txtIcon.Text rather than from this variable.
        If sNewCommandText = String.Empty Then
            'set the default
            sNewCommandText = "Create Quote or Invoice"
            txtIcon.Text = sNewCommandText
        End If

        ' customize the icon
        If sNewCommandText <> Plugin.OppTabCommandText OrElse _
                chkIconWithoutText.Checked <> OppTabShowIconWithoutText Then
            ' if we get here we know the name of the new command text to use or want it without text
            If OppTabIconSettings Is Nothing Then
                ' get it
                OppTabIconSettings = New ACTExpo.Files.OldIniFile(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER) & "\IconSettings.ini")
            End If

            ' The ini file is written only when the text or the icon-only choice changed. ShowText
            ' is "0" for icons without text and "1" otherwise.
            If OppTabIconSettings IsNot Nothing Then
                OppTabIconSettings.SetKeyValue("Command", "Text", txtIcon.Text)
                If chkIconWithoutText.Checked Then
                    OppTabIconSettings.SetKeyValue("Command", "ShowText", "0")
                Else
                    OppTabIconSettings.SetKeyValue("Command", "ShowText", "1")
                End If
            End If

        End If ' compare it to the Opp Tab Command text

        ' btnOK has no DialogResult of its own, so this line is what closes the dialog. If an
        ' earlier step throws, the form stays open.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If txtTempFolder.Text <> "" Then
            dlgFolder.SelectedPath = txtTempFolder.Text
        Else
            ' get the temp location
            dlgFolder.SelectedPath = System.IO.Path.GetTempPath()
        End If

        If dlgFolder.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            txtTempFolder.Text = dlgFolder.SelectedPath & "\"
        End If
    End Sub

    Private Sub rbSound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSound.CheckedChanged
        ' make any sound?
        Dim strSound As IO.Stream

        ' Sound plays only on a user change, never while the form loads.
        If bLoading = False Then
            If rbSound.Checked Then
                ' The part of FullName before the first comma is the simple assembly name, which
                ' prefixes the embedded resource name, as in "AddonName.radar.wav".
                strSound = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & ".radar.wav")

                ACTExpo.Sounds.PlaySound(strSound)
            End If
        End If
    End Sub

    Private Sub btnBrowseExcelFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseExcelFile.Click
        dlgOpen.Filter = "Executable Files (*.exe)|*.exe"
        ' The dialog returns only files that exist, so a typed path to a missing file is not
        ' accepted.
        dlgOpen.CheckFileExists = True

        If dlgOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtExcelFile.Text = dlgOpen.FileName
        End If
    End Sub

    Private Sub txtExcelFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtExcelFile.KeyDown
        ' do not accept any text from the keyboard!
        e.Handled = True
        e.SuppressKeyPress = True
    End Sub
End Class
