' Dialog for the add-on's advanced options. Load copies each stored preference into the controls,
' and OK checks the numeric boxes and then writes every value to either the All Users or the
' Current User store. Apply only re-runs Plugin.ScanLayout with the typed gap and saves nothing,
' so Cancel re-scans with the stored gap to undo it. The bApplied field links those two buttons.
' The Skype name field setting is keyed by the current view type, so each view reads and writes
' its own value.
Imports Fenmelix.ACTExpo
Imports Act.Framework.ComponentModel
Public Class frmAdvancedOptions

    ''' <summary>
    ''' Set once Apply has re-scanned with a gap that may not be saved. Cancel uses it to decide
    ''' whether the layout needs restoring from the stored gap.
    ''' </summary>
    Dim bApplied As Boolean
    ''' <summary>
    ''' Store that OK writes to. It starts as the plugin's current location and can fall back to
    ''' Current User when the move to All Users fails.
    ''' </summary>
    Dim newAppSettingsLocation As ApplicationSettings.Location

    ''' <summary>
    ''' Stays True until Load has filled every control, so the combo's programmatic selection
    ''' doesn't trigger the restart notice.
    ''' </summary>
    Dim bLoading As Boolean = True

    Private Sub frmAdvancedOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.chkAllUsers.Checked = (Plugin.AppSettingsLocation = ApplicationSettings.Location.AllUsers)

        Me.newAppSettingsLocation = Plugin.AppSettingsLocation

        Me.txtGap.Text = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.BUTTON_GAP)
        Me.txtDelayLayoutChange.Text = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LAYOUTSCAN_DELAY)
        Me.txtDelayHistoryWindow.Text = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.HISTORYWINDOW_DELAY)

        ' The checkbox is on when either flag is stored as true. The combo then shows index 1
        ' (note) whenever CREATE_NOTE is true, even if CREATE_HISTORY is true as well, and index 0
        ' (history) otherwise.
        Me.chkHistory.Checked = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CREATE_HISTORY) OrElse Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CREATE_NOTE)

        If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CREATE_NOTE) Then
            Me.cboType.SelectedIndex = 1
        Else
            Me.cboType.SelectedIndex = 0
        End If

        Me.chkZero.Checked = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.REMOVE_ZERO)

        ' The combo is filled for the current view type and preselects the field name saved under
        ' that view's key.
        Me.cboSkypeNameField.TypeOfField = ACTFunctions.GetCurrentViewType(Plugin.ACTAPPL)
        Me.cboSkypeNameField.Populate2(Plugin.ACTAPPL, Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SKYPENAME_FIELD(CInt(ACTFunctions.GetCurrentViewType(Plugin.ACTAPPL)))))
        Me.cboSkypeNameField.Items.Add("") 'Dans le cas où l'usager ne sélectionne aucun champ


        ' Only the Skype for Business button is set here. When the setting is false, the radio
        ' buttons keep their designer defaults.
        If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SKYPE_FOR_BUSINESS) Then
            rbSkypeForBusiness.Checked = True
        End If

        bLoading = False
    End Sub

    Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click
        ' Validation stops at the first non-numeric box and focuses it. Nothing is saved and this
        ' handler doesn't set DialogResult in that case.
        If Not IsNumeric(Me.txtGap.Text) Then
            MessageBox.Show("The gap needs to be a numeric value!")
            Me.txtGap.Focus()
        ElseIf Not IsNumeric(Me.txtDelayLayoutChange.Text) Then
            MessageBox.Show("The delay needs to be a numeric value!")
            Me.txtDelayLayoutChange.Focus()
        ElseIf Not IsNumeric(Me.txtDelayHistoryWindow.Text) Then
            MessageBox.Show("The delay needs to be a numeric value!")
            Me.txtDelayHistoryWindow.Focus()
        Else
            If Me.chkAllUsers.Checked Then
                Me.newAppSettingsLocation = ApplicationSettings.Location.AllUsers

                ' BUTTON_GAP is written to All Users first, so Current User keeps its settings when
                ' All Users can't be written. Deleting it from Current User then tests whether that
                ' location is writable. If it fails, the settings stay in Current User. The other
                ' deletes below ignore their results.
                If Not Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.BUTTON_GAP, Me.txtGap.Text, ApplicationSettings.Location.AllUsers) Then
                    ' The failed All Users write is reported by the save below.
                ElseIf Not Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.BUTTON_GAP, ApplicationSettings.Location.CurrentUser) Then
                    ApplicationSettings.ShowUnableToAccessErrorMessage(ApplicationSettings.Location.CurrentUser, Plugin.ThisAddon, "Can't change the preferences from Current User to All Users.")
                    Me.newAppSettingsLocation = ApplicationSettings.Location.CurrentUser
                Else
                    Me.newAppSettingsLocation = ApplicationSettings.Location.AllUsers
                    Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.LAYOUTSCAN_DELAY, ApplicationSettings.Location.CurrentUser)
                    Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.HISTORYWINDOW_DELAY, ApplicationSettings.Location.CurrentUser)
                    Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.CREATE_HISTORY, ApplicationSettings.Location.CurrentUser)
                    Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.CREATE_NOTE, ApplicationSettings.Location.CurrentUser)
                    Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.REMOVE_ZERO, ApplicationSettings.Location.CurrentUser)
                    Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.SKYPENAME_FIELD(CInt(ACTFunctions.GetCurrentViewType(Plugin.ACTAPPL))), ApplicationSettings.Location.CurrentUser)
                    Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.SKYPE_FOR_BUSINESS, ApplicationSettings.Location.CurrentUser)
                End If
            Else
                ' With the option unchecked, values go to Current User, and nothing already stored
                ' under All Users is deleted here.
                Me.newAppSettingsLocation = ApplicationSettings.Location.CurrentUser
            End If

            ' The gap write decides whether anything else is saved. If it fails, an error is
            ' shown, no other setting is written and DialogResult stays unset. After the fallback
            ' above, this write targets Current User.
            If Not Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.BUTTON_GAP, Me.txtGap.Text, Me.newAppSettingsLocation) Then
                If Me.newAppSettingsLocation = ApplicationSettings.Location.AllUsers Then
                    ApplicationSettings.ShowUnableToAccessErrorMessage(Me.newAppSettingsLocation, Plugin.ThisAddon, "You may also try to uncheck the '" & Me.chkAllUsers.Text & "' option.")
                Else
                    ApplicationSettings.ShowUnableToAccessErrorMessage(Me.newAppSettingsLocation, Plugin.ThisAddon)
                End If
            Else
                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LAYOUTSCAN_DELAY, Me.txtDelayLayoutChange.Text, Me.newAppSettingsLocation)
                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.HISTORYWINDOW_DELAY, Me.txtDelayHistoryWindow.Text, Me.newAppSettingsLocation)

                ' The checkbox and combo map to two flags: unchecked writes both as false, index 0
                ' writes history only, and index 1 writes note only. At most one of them is true
                ' after saving.
                If Me.chkHistory.Checked Then
                    If Me.cboType.SelectedIndex = 0 Then
                        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.CREATE_HISTORY, True, Me.newAppSettingsLocation)
                        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.CREATE_NOTE, False, Me.newAppSettingsLocation)
                    Else
                        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.CREATE_HISTORY, False, Me.newAppSettingsLocation)
                        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.CREATE_NOTE, True, Me.newAppSettingsLocation)
                    End If
                Else
                    Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.CREATE_HISTORY, False, Me.newAppSettingsLocation)
                    Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.CREATE_NOTE, False, Me.newAppSettingsLocation)
                End If

                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.REMOVE_ZERO, Me.chkZero.Checked, Me.newAppSettingsLocation)

                ' A blank entry or no selection isn't a DBFieldDescriptor, so an empty name is
                ' stored and the field is cleared for this view type only.
                If TypeOf Me.cboSkypeNameField.SelectedItem Is DBFieldDescriptor Then
                    Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.SKYPENAME_FIELD(CInt(ACTFunctions.GetCurrentViewType(Plugin.ACTAPPL))), CType(Me.cboSkypeNameField.SelectedItem, DBFieldDescriptor).Name, Me.newAppSettingsLocation)
                Else
                    Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.SKYPENAME_FIELD(CInt(ACTFunctions.GetCurrentViewType(Plugin.ACTAPPL))), "", Me.newAppSettingsLocation)
                End If
                ' The setting takes the Skype for Business button's state, so any other choice
                ' stores False.
                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.SKYPE_FOR_BUSINESS, rbSkypeForBusiness.Checked, Me.newAppSettingsLocation)

                ' Reached only when the gap write succeeded. The results of the other SetSetting
                ' calls are ignored.
                Me.DialogResult = DialogResult.OK
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click
        If bApplied = True Then
            ' Re-scans with the gap as it is stored now, replacing any preview made by Apply. CInt
            ' turns the stored value into the integer that ScanLayout takes.
            Plugin.ScanLayout(CInt(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.BUTTON_GAP)))
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' The gap box accepts digits, control keys such as Backspace, and plus or minus signs, so a
    ''' signed gap can be typed. Pasted text isn't filtered, which is why OK and Apply still call
    ''' IsNumeric.
    ''' </summary>
    Private Sub txtGap_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGap.KeyPress
        If Not Char.IsDigit(e.KeyChar) And
 Not Char.IsControl(e.KeyChar) And
 e.KeyChar <> "+" And
 e.KeyChar <> "-" Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Shared by both delay boxes. These accept digits and control keys only, with no sign.
    ''' </summary>
    Private Sub txtDelay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDelayLayoutChange.KeyPress, txtDelayHistoryWindow.KeyPress
        If Not Char.IsDigit(e.KeyChar) And
           Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ' Apply previews the layout with the typed gap but leaves the stored settings unchanged.
        ' CInt rounds a fractional entry to the nearest integer, so "2.5" becomes 2.
        If IsNumeric(Me.txtGap.Text) Then
            bApplied = True
            Plugin.ScanLayout(CInt(Me.txtGap.Text)) 'txtGapText is a string representing a numeric value
        Else
            MessageBox.Show("The gap needs to be a numeric value!")
            Me.txtGap.Focus()
        End If

    End Sub

    Private Sub cboSkypeNameField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSkypeNameField.SelectedIndexChanged
        ' Shown only for selections the user makes after loading. The new field takes effect only
        ' after a restart.
        If Not bLoading Then
            MessageBox.Show("You'll need to restart ACT! for changes to be applied.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

End Class
