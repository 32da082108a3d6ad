' A Windows Forms dialog for the add-on's advanced preferences: where settings are stored (current
' user or all users), the button gap, two delays and whether history is created. Load fills the
' controls from the store named by Plugin.AppSettingsLocation. OK may move the storage to All
' Users, checks each edited value, writes it to the chosen store, and only then commits the new
' location and closes. Apply previews a typed gap by rescanning the layout without saving
' anything, and sets a flag so Cancel rescans with the stored gap to undo that preview.
Imports Fenmelix.ACTExpo

Public Class frmAdvancedOptions


    ''' <summary>
    ''' Set only by Apply, and never reset. Cancel reads it to decide whether the layout needs a
    ''' rescan back to the stored gap.
    ''' </summary>
    Private bApplied As Boolean
    ''' <summary>
    ''' The store chosen while OK runs. It is copied to Plugin.AppSettingsLocation only as the last
    ''' step of btnOK_Click, so any early Exit Sub leaves the plugin's location unchanged.
    ''' </summary>
    Private newAppSettingsLocation As ApplicationSettings.Location

    Private Sub frmAdvancedOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        chkAllUsers.Checked = (Plugin.AppSettingsLocation = ApplicationSettings.Location.CurrentMachine)
        newAppSettingsLocation = Plugin.AppSettingsLocation
        txtGap.Text = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.BUTTON_GAP, Plugin.AppSettingsLocation)
        txtDelayLayoutChange.Text = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.LAYOUTSCAN_DELAY, Plugin.AppSettingsLocation)
        txtDelayHistoryWindow.Text = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.HISTORYWINDOW_DELAY, Plugin.AppSettingsLocation)
        ' The stored CREATE_HISTORY value is assigned straight to a Boolean property, so it relies
        ' on Visual Basic's implicit conversion of whatever GetSetting returns.
        chkHistory.Checked = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.CREATE_HISTORY, Plugin.AppSettingsLocation)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Checking the box asks for a move to All Users; unchecking it only makes later writes go
        ' to the current user and deletes nothing from All Users.
        If chkAllUsers.Checked Then
            newAppSettingsLocation = ApplicationSettings.Location.CurrentMachine
            ' Writing the stored gap to All Users doubles as an access check. If it fails, the preferences
            ' stay with the current user and nothing is removed.
            If Not Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.BUTTON_GAP, _
                                                                   Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.BUTTON_GAP, ApplicationSettings.Location.CurrentMachine), _
                                                                   ApplicationSettings.Location.CurrentMachine) Then
                ApplicationSettings.ShowUnableToAccessErrorMessage(ApplicationSettings.Location.CurrentMachine, Plugin.ThisAddon, _
                                                                   "Can't change the preferences from Current User to All Users.")
                ' Falling back here means every write below goes to the per-user store, even
                ' though the box stays checked.
                newAppSettingsLocation = ApplicationSettings.Location.CurrentUser
            Else
                newAppSettingsLocation = ApplicationSettings.Location.CurrentMachine
                ' The move to All Users succeeded, so the per-user copies are removed.
                Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.BUTTON_GAP, _
                                                                   ApplicationSettings.Location.CurrentUser)
                Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.LAYOUTSCAN_DELAY, _
                                                                   ApplicationSettings.Location.CurrentUser)
                Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.HISTORYWINDOW_DELAY, _
                                                                   ApplicationSettings.Location.CurrentUser)
                Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.CREATE_HISTORY, _
                                                                   ApplicationSettings.Location.CurrentUser)
            End If
        Else
            newAppSettingsLocation = ApplicationSettings.Location.CurrentUser
        End If
        ' A box that still matches the stored value is neither validated nor rewritten. Only
        ' edited values reach IsNumeric and SetSetting.
        If txtGap.Text <> Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.BUTTON_GAP, ApplicationSettings.Location.CurrentMachine) Then
            If IsNumeric(txtGap.Text) Then
                ' A failed gap write shows the access error and leaves the dialog open. Any move
                ' or deletions done above have already happened by then.
                If Not Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.BUTTON_GAP, txtGap.Text, newAppSettingsLocation) Then
                    If newAppSettingsLocation = ApplicationSettings.Location.CurrentMachine Then
                        ApplicationSettings.ShowUnableToAccessErrorMessage(newAppSettingsLocation, Plugin.ThisAddon, _
                                                                           "You may also try to uncheck the '" & chkAllUsers.Text & "' option.")
                    Else
                        ApplicationSettings.ShowUnableToAccessErrorMessage(newAppSettingsLocation, Plugin.ThisAddon)
                    End If
                    Exit Sub
                End If
            Else
                ' Fields are checked in order: gap, layout delay, history delay. If a later field
                ' fails, an earlier field may already be saved, yet the location is not committed
                ' and the dialog stays open.
                MessageBox.Show("The gap needs to be a numeric value!")
                txtGap.Focus()
                Exit Sub
            End If
        End If
        If txtDelayLayoutChange.Text <> Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LAYOUTSCAN_DELAY, ApplicationSettings.Location.CurrentMachine) Then
            If IsNumeric(txtDelayLayoutChange.Text) Then
                Plugin.ThisAddon.ApplicationSettings.SetSetting( _
                    AppSettings.LAYOUTSCAN_DELAY, txtDelayLayoutChange.Text, newAppSettingsLocation)
            Else
                MessageBox.Show("The delay needs to be a numeric value!")
                txtDelayLayoutChange.Focus()
                Exit Sub
            End If
        End If
        If txtDelayHistoryWindow.Text <> Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.HISTORYWINDOW_DELAY, ApplicationSettings.Location.CurrentMachine) Then
            If IsNumeric(txtDelayHistoryWindow.Text) Then
                Plugin.ThisAddon.ApplicationSettings.SetSetting( _
                    AppSettings.HISTORYWINDOW_DELAY, txtDelayHistoryWindow.Text, newAppSettingsLocation)
            Else
                MessageBox.Show("The delay needs to be a numeric value!")
                txtDelayHistoryWindow.Focus()
                Exit Sub
            End If
        End If
        ' Unlike the other values, the history flag is written on every OK without comparing it to
        ' the stored value.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.CREATE_HISTORY, chkHistory.Checked, newAppSettingsLocation)

        Plugin.AppSettingsLocation = newAppSettingsLocation
        ' Setting DialogResult on a form shown modally closes it and returns OK to the caller.
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Undoes an Apply preview by rescanning with the gap still in the store, since Apply never
        ' saved the previewed value.
        If bApplied Then Plugin.ScanLayout(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.BUTTON_GAP, ApplicationSettings.Location.CurrentMachine))
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txtGap_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGap.KeyPress
        ' The gap box also accepts '+' and '-' keystrokes, in any position. Control characters
        ' pass too, so Ctrl+V can paste any text, which is why OK and Apply still call IsNumeric.
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False And e.KeyChar <> "+" And e.KeyChar <> "-" Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Digits only, with no sign, in both delay boxes.
    ''' </summary>
    Private Sub txtDelay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDelayLayoutChange.KeyPress, txtDelayHistoryWindow.KeyPress
        If Char.IsDigit(e.KeyChar) = False And Char.IsControl(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        If IsNumeric(txtGap.Text) Then
            bApplied = True
            ' Previews the typed gap, for example "+12" gives ScanLayout(12). Nothing is saved;
            ' only bApplied records that a preview happened.
            Plugin.ScanLayout(CInt(txtGap.Text))
        Else
            MessageBox.Show("The gap needs to be a numeric value!")
            txtGap.Focus()
        End If
    End Sub

End Class
