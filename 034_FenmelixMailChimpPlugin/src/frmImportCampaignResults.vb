' Lets the user pick a sent campaign and the history flags for it, then starts its import. The
' constructor fills the lists from the shared lstMailingLists and reselects the list whose ID is
' stored in the current user's settings. Choosing a list refills the campaigns, and choosing a
' campaign loads its four flags from the database's data file, in the section named by the
' campaign ID. Import stores both IDs and the flags back in those same places before it opens the
' progress window, so the choices persist even when the import fails. The dialog stays open
' afterwards, so another campaign can be imported.
Imports Fenmelix.MailChimpConnect

''' <summary>
''' Chooses a sent campaign of a list and the histories its import records (sent, hard and soft
''' bounced, opened; kept per campaign in the database's data file), then imports its results
''' (frmImportCampaignResultsPB). The last list and campaign chosen are chosen again.
''' </summary>
Public Class frmImportCampaignResults
    Inherits System.Windows.Forms.Form

    Friend WithEvents cboMailingLists As New ComboBox With {.Name = "cboMailingLists", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(90, 12), .Width = 250}
    Friend WithEvents cboCampaigns As New ComboBox With {.Name = "cboCampaigns", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(90, 42), .Width = 250}
    Friend ReadOnly chkHistorySent As New CheckBox With {.Name = "chkHistorySent", .Text = "Sent", .Location = New Point(12, 75), .AutoSize = True}
    Friend ReadOnly chkHistoryHard As New CheckBox With {.Name = "chkHistoryHard", .Text = "Hard bounced", .Location = New Point(90, 75), .AutoSize = True}
    Friend ReadOnly chkHistorySoft As New CheckBox With {.Name = "chkHistorySoft", .Text = "Soft bounced", .Location = New Point(190, 75), .AutoSize = True}
    Friend ReadOnly chkHistoryOpen As New CheckBox With {.Name = "chkHistoryOpen", .Text = "Opened", .Location = New Point(285, 75), .AutoSize = True}
    Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "Import", .Location = New Point(184, 110)}
    Friend WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "Close", .Location = New Point(265, 110), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Import Campaign Results from MailChimp"
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(355, 145)
        Controls.AddRange(New Control() {New Label With {.Text = "List:", .Location = New Point(12, 15), .AutoSize = True}, cboMailingLists,
                                         New Label With {.Text = "Campaign:", .Location = New Point(12, 45), .AutoSize = True}, cboCampaigns,
                                         New Label With {.Text = "Histories:", .Location = New Point(12, 60), .AutoSize = True},
                                         chkHistorySent, chkHistoryHard, chkHistorySoft, chkHistoryOpen, btnOK, btnCancel})
        CancelButton = btnCancel
        ' DisplayMember makes each combo show the Name property of the MailingList and
        ' MailingCampaign objects it holds, while the objects themselves stay the items.
        cboMailingLists.DisplayMember = "Name"
        cboCampaigns.DisplayMember = "Name"
        cboMailingLists.Items.AddRange(lstMailingLists.ToArray())
        Dim last = ThisAddon.ApplicationSettings.GetSetting(AppSettings.SPEC_LIST, Fenmelix.ACTExpo.ApplicationSettings.Location.CurrentUser)
        ' If no list has the stored ID, SelectedItem becomes Nothing and no list is chosen. If a
        ' list is chosen, its SelectedIndexChanged handler fills the campaigns immediately.
        cboMailingLists.SelectedItem = lstMailingLists.FirstOrDefault(Function(l) l.ID = last)
        ' When there is exactly one list, it is picked automatically even without a stored choice.
        If cboMailingLists.SelectedIndex < 0 AndAlso cboMailingLists.Items.Count = 1 Then cboMailingLists.SelectedIndex = 0
    End Sub

    Private Sub cboMailingLists_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboMailingLists.SelectedIndexChanged
        cboCampaigns.Items.Clear()
        Dim list = CType(cboMailingLists.SelectedItem, MailingList)
        ' Only campaigns whose Status is exactly "sent" are offered, because only they can have
        ' results to import.
        cboCampaigns.Items.AddRange(list.Campaigns.Where(Function(c) c.Status = "sent").ToArray())
        Dim last = ThisAddon.ApplicationSettings.GetSetting(AppSettings.SPEC_CAMPAIGN, Fenmelix.ACTExpo.ApplicationSettings.Location.CurrentUser)
        ' The stored campaign is reselected only if it is among this list's sent campaigns. If it
        ' belongs to another list, nothing is selected, and the check boxes keep the state they
        ' had before.
        cboCampaigns.SelectedItem = list.Campaigns.FirstOrDefault(Function(c) c.ID = last AndAlso cboCampaigns.Items.Contains(c))
        ' The message appears on every change to a list without sent campaigns, leaving the
        ' campaign combo empty.
        If cboCampaigns.Items.Count = 0 Then MessageBox.Show("This list does not have any sent campaign!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub cboCampaigns_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboCampaigns.SelectedIndexChanged
        Dim c = TryCast(cboCampaigns.SelectedItem, MailingCampaign)
        If c Is Nothing Then Return
        ' Only the value "1" checks a box; any other value, or a campaign never imported before,
        ' leaves the box unchecked.
        chkHistorySent.Checked = DBSpecificDataFile.GetKeyValue(c.ID, "HistorySent") = "1"
        chkHistoryHard.Checked = DBSpecificDataFile.GetKeyValue(c.ID, "HistoryHard") = "1"
        chkHistorySoft.Checked = DBSpecificDataFile.GetKeyValue(c.ID, "HistorySoft") = "1"
        chkHistoryOpen.Checked = DBSpecificDataFile.GetKeyValue(c.ID, "HistoryOpen") = "1"
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim list = TryCast(cboMailingLists.SelectedItem, MailingList)
        Dim c = TryCast(cboCampaigns.SelectedItem, MailingCampaign)
        If list Is Nothing OrElse c Is Nothing Then
            MessageBox.Show("You need to select a list and one of its campaigns!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        ' Stored before the import runs, so the next opening of the dialog reselects this list and
        ' campaign.
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.SPEC_LIST, list.ID, Fenmelix.ACTExpo.ApplicationSettings.Location.CurrentUser)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.SPEC_CAMPAIGN, c.ID, Fenmelix.ACTExpo.ApplicationSettings.Location.CurrentUser)
        ' Written as "1" or "0" under the campaign's ID, which is the same key the campaign
        ' handler reads, so the next time this campaign is chosen its boxes come back as they are
        ' now.
        DBSpecificDataFile.SetKeyValue(c.ID, "HistorySent", If(chkHistorySent.Checked, "1", "0"))
        DBSpecificDataFile.SetKeyValue(c.ID, "HistoryHard", If(chkHistoryHard.Checked, "1", "0"))
        DBSpecificDataFile.SetKeyValue(c.ID, "HistorySoft", If(chkHistorySoft.Checked, "1", "0"))
        DBSpecificDataFile.SetKeyValue(c.ID, "HistoryOpen", If(chkHistoryOpen.Checked, "1", "0"))
        ' Receives the chosen campaign and is shown modally, so this dialog waits until the import
        ' window closes.
        Using pb As New frmImportCampaignResultsPB(c)
            pb.ShowDialog()
        End Using
    End Sub
End Class
