''' <summary>
''' Lets the user pick a mailing list and one of its sent or failed campaigns, choose four history
''' options for that campaign, and then run the import in the frmImportCampaignResultsPB dialog.
''' Picking a list fills the campaign box through LoadMailingCampaigns, and picking a campaign loads
''' its saved history options from the database-specific data file. On close, the chosen list and
''' campaign IDs are saved as user settings, and Load restores them. The loading flag lets the
''' campaign be restored only during that first list selection, not when the user changes lists
''' later.
''' </summary>
Public Class frmImportCampaignResults
    Dim currentList As Fenmelix.MailChimpConnectII.MailingList
    Dim currentCampaign As Fenmelix.MailChimpConnectII.MailingCampaign
    Dim loading As Boolean

    Private Sub frmImportCampaignResults_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' This flag applies to every control in the process, not just this form.
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        ' The IDs are saved only if something was chosen, so closing with no selection keeps the
        ' IDs saved earlier.
        If currentList IsNot Nothing Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWIMPORTRESULTS_LISTID, currentList.Id, Fenmelix.ACTExpo.ApplicationSettings.Location.UserSetting)
        End If
        If currentCampaign IsNot Nothing Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWIMPORTRESULTS_CAMPAIGNID, currentCampaign.Id, Fenmelix.ACTExpo.ApplicationSettings.Location.UserSetting)
        End If
    End Sub

    Private Sub frmCampaigns_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Plugin.mailingListsList IsNot Nothing Then
            cboMailingLists.Items.AddRange(Plugin.mailingListsList.ToArray)
            cboMailingLists.DisplayMember = "Name"
            ' Sorting changes the order of the items, so the saved ID is found by checking each
            ' item's Id rather than by index.
            cboMailingLists.Sorted = True
            Dim lastId As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWIMPORTRESULTS_LISTID, Fenmelix.ACTExpo.ApplicationSettings.Location.UserSetting)
            If lastId <> String.Empty Then
                For Each o In cboMailingLists.Items
                    Dim ml As MailChimpConnectII.MailingList = CType(o, MailChimpConnectII.MailingList)
                    If ml.Id = lastId Then
                        ' Setting SelectedItem raises SelectedIndexChanged right away, which runs
                        ' LoadMailingCampaigns while loading is True, so the saved campaign is
                        ' reselected too.
                        loading = True
                        cboMailingLists.SelectedItem = ml
                        loading = False
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub LoadMailingCampaigns()
        ' The campaign box is rebuilt from scratch each time the list changes.
        cboCampaigns.Items.Clear()
        If currentList IsNot Nothing Then
            For Each c As Fenmelix.MailChimpConnectII.MailingCampaign In currentList.Campaigns()
                ' Only campaigns whose status is sent or status_Error are listed, since no others
                ' are offered for import.
                If c.GetStatus = Fenmelix.MailChimpConnectII.MailingCampaign.StatusEnum.sent OrElse c.GetStatus = Fenmelix.MailChimpConnectII.MailingCampaign.StatusEnum.status_Error Then
                    cboCampaigns.Items.Add(c)
                End If
            Next
            cboCampaigns.DisplayMember = "Name"
            cboCampaigns.Sorted = True

            ' True only while Load restores the saved list, so a list the user picks by hand
            ' starts with no campaign selected.
            If loading Then
                Dim lastId As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWIMPORTRESULTS_CAMPAIGNID, Fenmelix.ACTExpo.ApplicationSettings.Location.UserSetting)
                If lastId <> String.Empty Then
                    For Each o In cboCampaigns.Items
                        Dim ml As MailChimpConnectII.MailingCampaign = CType(o, MailChimpConnectII.MailingCampaign)
                        If ml.Id = lastId Then
                            cboCampaigns.SelectedItem = ml
                            Exit For
                        End If
                    Next
                End If
            End If

            ' This shows during the Load restore as well, if the saved list has no sent or failed
            ' campaigns.
            If cboCampaigns.Items.Count = 0 Then
                MessageBox.Show("This list does not have any sent campaign!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub


    Private Sub cboMailingLists_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMailingLists.SelectedIndexChanged
        If cboMailingLists.SelectedItem IsNot Nothing Then
            currentList = CType(cboMailingLists.SelectedItem, Fenmelix.MailChimpConnectII.MailingList)
            LoadMailingCampaigns()
        End If
    End Sub

    ''' <summary>
    ''' Checks run in order (list chosen, field map valid, campaign chosen), and the first failure
    ''' shows a message and stops.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim script As String = Nothing
        If currentList Is Nothing Then
            MessageBox.Show("You need to select a list!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboMailingLists.Focus()
            Return
        ElseIf Not currentList.ValidateFieldMap(script) Then
            ' A missing field map gets its own message asking for at least the Email mapping.
            If currentList.FieldMap Is Nothing Then
                MessageBox.Show("Before you can import contacts, you need to at least map the MailChimp Email field to a field of your ACT! database under Options>Field Maps.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(String.Format("Please check your field map under Options>Field Maps. It is not valid.{0}{1}", vbCrLf, script), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return
        End If
        If currentCampaign Is Nothing Then
            MessageBox.Show("You need to select a campaign!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboCampaigns.Focus()
            Return
        End If
        If currentCampaign IsNot Nothing Then
            ' In VB a checked box gives True, which converts to -1, so negating it stores "1"; an
            ' unchecked box stores "0". This matches the "1" test in
            ' cboCampaigns_SelectedIndexChanged.
            Plugin.DBSpecificDataFile.SetKeyValue(currentCampaign.Id, "HistorySent", CStr(-chkHistorySent.Checked))
            Plugin.DBSpecificDataFile.SetKeyValue(currentCampaign.Id, "HistoryHard", CStr(-chkHistoryHard.Checked))
            Plugin.DBSpecificDataFile.SetKeyValue(currentCampaign.Id, "HistorySoft", CStr(-chkHistorySoft.Checked))
            Plugin.DBSpecificDataFile.SetKeyValue(currentCampaign.Id, "HistoryOpen", CStr(-chkHistoryOpen.Checked))
        End If
        ' The options are saved before the dialog opens, and the dialog is disposed once it
        ' closes.
        Using dlg As New frmImportCampaignResultsPB(currentCampaign)
            dlg.ShowDialog()
        End Using
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cboCampaigns_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCampaigns.SelectedIndexChanged
        ' SelectedItem is Nothing when nothing is selected, and in that case the checkboxes keep
        ' their current values.
        currentCampaign = CType(cboCampaigns.SelectedItem, Fenmelix.MailChimpConnectII.MailingCampaign)
        If currentCampaign IsNot Nothing Then
            ' Any stored value other than "1", including a missing key, leaves the box unchecked.
            chkHistorySent.Checked = Plugin.DBSpecificDataFile.GetKeyValue(currentCampaign.Id, "HistorySent") = "1"
            chkHistoryHard.Checked = Plugin.DBSpecificDataFile.GetKeyValue(currentCampaign.Id, "HistoryHard") = "1"
            chkHistorySoft.Checked = Plugin.DBSpecificDataFile.GetKeyValue(currentCampaign.Id, "HistorySoft") = "1"
            chkHistoryOpen.Checked = Plugin.DBSpecificDataFile.GetKeyValue(currentCampaign.Id, "HistoryOpen") = "1"
        End If
    End Sub
End Class
