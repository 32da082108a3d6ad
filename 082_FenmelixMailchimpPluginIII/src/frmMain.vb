Imports Fenmelix.MailchimpConnectIII
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net

''' <summary>
''' The add-on's main window: the lists of the current API key and a list's campaigns, whom each goes to
''' and where it stands; for the selected one, whom it is sent to, its checks, the current contact's
''' activities in it and a test e-mail; the e-mails of the list's members that no contact has; the API keys.
''' </summary>
Public Class frmMain

    Private currentList As SupraList
    ''' <summary>The campaigns shown.</summary>
    Private statuses As New List(Of CampaignStatus)

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadLists()
    End Sub

    ''' <summary>The lists of the current API key (none without a key).</summary>
    Private Sub LoadLists()
        cboLists.Items.Clear()
        If Settings.CurrentApiKeyData Is Nothing Then Return
        Dim message As String = Nothing
        cboLists.Items.AddRange(SupraLists.GetLists(New MailChimpManager(Settings.CurrentApiKeyData.ApiKey), Settings, SupraLists.SortEnum.ByName, message).ToArray())
        If message IsNot Nothing Then MessageBox.Show(Me, message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        If cboLists.Items.Count = 1 Then cboLists.SelectedIndex = 0
    End Sub

    Private Sub cboLists_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboLists.SelectedIndexChanged
        currentList = DirectCast(cboLists.SelectedItem, SupraList)
        LoadCampaigns()
    End Sub

    ''' <summary>The list's campaigns and where each stands.</summary>
    Private Async Sub LoadCampaigns()
        Dim found As New List(Of CampaignStatus)
        Dim list = currentList
        If list IsNot Nothing Then
            Dim response = Await list.GetCampaignsAsync(SupraCampaign.FilterEnum.All, SupraCampaign.SortEnum.ByName, Nothing)
            If list.LastExceptions.Count > 0 Then DisplayError(list.LastExceptions, $"Unable to read the campaigns of the '{list.Name}' list.", Me)
            For Each campaign In response.OutputObject
                Dim status As New CampaignStatus(campaign)
                Await status.LoadAsync()
                found.Add(status)
            Next
        End If
        statuses = found
        grid.DataSource = ToDataTable(statuses)
    End Sub

    ''' <summary>The selected campaign, Nothing when there is none.</summary>
    Private Function SelectedStatus() As CampaignStatus
        If grid.CurrentRow Is Nothing Then Return Nothing
        Dim id = CStr(DirectCast(grid.CurrentRow.DataBoundItem, DataRowView)("CampaignId"))
        Return statuses.Find(Function(s) s.CampaignId = id)
    End Function

    Private Sub btnSentTo_Click(sender As Object, e As EventArgs) Handles btnSentTo.Click
        Dim status = SelectedStatus()
        If status Is Nothing Then Return
        Using f As New frmChangeSentTo(currentList, status.SupraCampaign, status)
            If f.ShowDialog(Me) = DialogResult.OK Then LoadCampaigns()
        End Using
    End Sub

    Private Sub btnChecks_Click(sender As Object, e As EventArgs) Handles btnChecks.Click
        Dim status = SelectedStatus()
        If status Is Nothing Then Return
        Using f As New frmChecks(status)
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub btnActivities_Click(sender As Object, e As EventArgs) Handles btnActivities.Click
        Dim status = SelectedStatus()
        If status Is Nothing Then Return
        Using f As New frmActivities(status.CampaignId, True, True)
            f.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>A test of the campaign to the addresses entered (separated with commas).</summary>
    Private Async Sub btnSendTest_Click(sender As Object, e As EventArgs) Handles btnSendTest.Click
        Dim status = SelectedStatus()
        If status Is Nothing Then Return
        Dim emails As String
        Using f As New frmSendATest
            If f.ShowDialog(Me) <> DialogResult.OK Then Return
            emails = f.emails
        End Using
        If Await status.SupraCampaign.SendTestAsync(emails.Split(","c).Select(Function(x) x.Trim()).ToList()) Then
            MessageBox.Show(Me, "The test has been sent.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            DisplayError(status.SupraCampaign.LastExceptions, "Unable to send the test!", Me)
        End If
    End Sub

    ''' <summary>The e-mails of the list's members that no contact has.</summary>
    Private Async Sub btnEmailsNotInAct_Click(sender As Object, e As EventArgs) Handles btnEmailsNotInAct.Click
        If currentList Is Nothing Then Return
        Dim emails = (Await currentList.GetAllEmailsAsync()).OutputObject
        Dim known = currentList.GetActContactListEmails(ACTAPPL.ActFramework.Contacts.GetContacts(Nothing))
        Using f As New frmEmailsNotInAct(emails.Where(Function(x) Not known.Contains(x)).ToList())
            f.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>The API keys; the lists of the current one (the first, where it is no longer among them).</summary>
    Private Sub mnuApiKeys_Click(sender As Object, e As EventArgs) Handles mnuApiKeys.Click
        Using f As New frmApiKeys
            If f.ShowDialog(Me) <> DialogResult.OK Then Return
        End Using
        If Not Settings.AllApiKeys.Any(Function(k) k.ApiKey = Settings.CurrentApiKeyData?.ApiKey) Then Settings.CurrentApiKeyData = Settings.AllApiKeys(0)
        LoadLists()
    End Sub
End Class
