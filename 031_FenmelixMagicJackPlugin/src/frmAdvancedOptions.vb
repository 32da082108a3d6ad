' Edits the plugin's button gap, two delays, history flag and program path, and saves them to
' either the All Users or the Current User settings location. On load, each value is read with
' GetSettingFromAllLocations starting from All_Users. OK validates the fields, moves settings
' between the locations when needed, and saves them. Apply rescans the layout with the typed gap
' and raises a flag. Cancel uses that flag to rescan the layout with the stored gap.
Imports Fenmelix.ACTExpo

Public Class frmAdvancedOptions

    ''' <summary>
    ''' Set by Apply and read by Cancel, so the layout is rescanned only when a previewed gap has to
    ''' be undone.
    ''' </summary>
    Private bApplied As Boolean

    ''' <summary>
    ''' Starts as the plugin's current location; OK sets it to the location that the settings are
    ''' saved to.
    ''' </summary>
    Private newAppSettingsLocation As ApplicationSettings.Location

    Private Sub frmAdvancedOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        chkAllUsers.Checked = (Plugin.AppSettingsLocation = ApplicationSettings.Location.All_Users)
        newAppSettingsLocation = Plugin.AppSettingsLocation
        txtGap.Text = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations( _
                      AppSettings.BUTTON_GAP, ApplicationSettings.Location.All_Users)
        txtDelayLayoutChange.Text = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations( _
                      AppSettings.LAYOUTSCAN_DELAY, ApplicationSettings.Location.All_Users)
        txtDelayHistoryWindow.Text = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations( _
                      AppSettings.HISTORYWINDOW_DELAY, ApplicationSettings.Location.All_Users)
        chkHistory.Checked = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations( _
                      AppSettings.CREATE_HISTORY, ApplicationSettings.Location.All_Users)
        ' A stored path that no longer exists on disk is not copied into the text box.
        Dim oCurFile As New IO.FileInfo( _
               Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.EXECUTABLE_LOCATION, ApplicationSettings.Location.All_Users))
        If oCurFile.Exists Then
            txtProgram.Text = oCurFile.FullName
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The first field that fails gets the focus, and nothing is saved. KeyPress filtering
        ' doesn't cover pasted text, so the checks are still needed.
        If Not IsNumeric(txtGap.Text) Then
            MessageBox.Show("The gap needs to be a numeric value!")
            txtGap.Focus()
            Exit Sub
        End If
        If Not IsNumeric(txtDelayLayoutChange.Text) Then
            MessageBox.Show("The delay needs to be a numeric value!")
            txtDelayLayoutChange.Focus()
            Exit Sub
        End If
        If Not IsNumeric(txtDelayHistoryWindow.Text) Then
            MessageBox.Show("The delay needs to be a numeric value!")
            txtDelayHistoryWindow.Focus()
            Exit Sub
        End If
        If chkAllUsers.Checked Then
            newAppSettingsLocation = ApplicationSettings.Location.All_Users
            ' The gap is written to All Users first, so Current User keeps its settings when All
            ' Users can't be written. Deleting the gap from Current User then tests whether that
            ' location can be written. If it fails, the dialog stays open with every other setting
            ' as it was.
            If Not Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.BUTTON_GAP, txtGap.Text, ApplicationSettings.Location.All_Users) Then
                ' The failed All Users write is reported by the save below.
            ElseIf Not Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.BUTTON_GAP, ApplicationSettings.Location.Current_User) Then
                ApplicationSettings.ShowUnableToAccessErrorMessage(ApplicationSettings.Location.Current_User, Plugin.ThisAddon, "Can't change the preferences from Current User to All Users.")
                ' Resetting the target keeps the Current User choice, because nothing was moved.
                newAppSettingsLocation = ApplicationSettings.Location.Current_User
                Exit Sub
            Else
                ' All other settings in Current User are also removed.
                newAppSettingsLocation = ApplicationSettings.Location.All_Users
                ' These results aren't checked, since deleting the gap has already shown that
                ' Current User can be written.
                Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.LAYOUTSCAN_DELAY, ApplicationSettings.Location.Current_User)
                Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.HISTORYWINDOW_DELAY, ApplicationSettings.Location.Current_User)
                Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.CREATE_HISTORY, ApplicationSettings.Location.Current_User)
                Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.EXECUTABLE_LOCATION, ApplicationSettings.Location.Current_User)
            End If
        Else
            newAppSettingsLocation = ApplicationSettings.Location.Current_User
        End If
        ' For All Users, this writes the gap a second time. For Current User, it is the first
        ' write and serves as the test of whether the location can be written; a failure keeps the
        ' dialog open.
        If Not Plugin.ThisAddon.ApplicationSettings.SetSetting( _
                  AppSettings.BUTTON_GAP, txtGap.Text, newAppSettingsLocation) Then
            ' Only an All Users failure suggests the checkbox, quoting its caption.
            If newAppSettingsLocation = ApplicationSettings.Location.All_Users Then
                ApplicationSettings.ShowUnableToAccessErrorMessage( _
                   newAppSettingsLocation, Plugin.ThisAddon, _
                   "You may also try to uncheck the '" & chkAllUsers.Text & "' option.")
            Else
                ApplicationSettings.ShowUnableToAccessErrorMessage( _
                   newAppSettingsLocation, Plugin.ThisAddon)
            End If
            Exit Sub
        End If
        ' These writes aren't checked; they rely on the gap write above having succeeded for the
        ' same location.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LAYOUTSCAN_DELAY, txtDelayLayoutChange.Text, newAppSettingsLocation)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.HISTORYWINDOW_DELAY, txtDelayHistoryWindow.Text, newAppSettingsLocation)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.CREATE_HISTORY, chkHistory.Checked, newAppSettingsLocation)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EXECUTABLE_LOCATION, txtProgram.Text, newAppSettingsLocation)
        ' Setting DialogResult closes the dialog. The Exit Sub paths above leave it open.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If bApplied Then
            ' The gap comes from the stored settings, not from the text box, so a preview made
            ' with Apply is undone.
            Plugin.ScanLayout(CInt(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.BUTTON_GAP, ApplicationSettings.Location.All_Users)))
        End If
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub txtGap_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGap.KeyPress
        ' Signs are accepted at any position, so the gap still depends on the IsNumeric checks in
        ' OK and Apply.
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) And e.KeyChar <> "+" And e.KeyChar <> "-" Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Only digits and control keys such as Backspace get through, so a negative delay can't be
    ''' typed.
    ''' </summary>
    Private Sub txtDelay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDelayLayoutChange.KeyPress, txtDelayHistoryWindow.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        If IsNumeric(txtGap.Text) Then
            bApplied = True
            ' CInt rounds numeric text to the nearest even integer on a tie: pasted "2.5" rescans
            ' with 2.
            Plugin.ScanLayout(CInt(txtGap.Text))
        Else
            MessageBox.Show("The gap needs to be a numeric value!")
            txtGap.Focus()
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        dlgOpen.Filter = "Program files (*.exe)|*.exe"
        ' The browse dialog starts in the folder of the current program only when that file
        ' exists.
        If IO.File.Exists(txtProgram.Text) Then
            dlgOpen.InitialDirectory = IO.Path.GetDirectoryName(txtProgram.Text)
        End If
        ' The dialog won't accept a name that doesn't exist, so a browsed path always points to an
        ' existing .exe at selection time.
        dlgOpen.CheckFileExists = True
        If dlgOpen.ShowDialog() = DialogResult.OK Then
            txtProgram.Text = dlgOpen.FileName
        End If
    End Sub
End Class
