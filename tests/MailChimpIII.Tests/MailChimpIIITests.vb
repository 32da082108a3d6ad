' 082 MailchimpPluginIII on 033 MailchimpConnectIII as the launcher joins them (082's Plugin written from
' its callers), on the MailChimp service's stand-in: the API keys window, a campaign's recipients changed,
' its checks, a test e-mail, a contact's activities, the e-mails not in the host; 033's calls as 082's
' windows and its missing main window make them; then the rules they rest on.
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models

<Collection("MailChimpIII")>
Public Class MailChimpIIITests
    Private ReadOnly Host As MailChimpIIIHost
    Private Shared ReadOnly Find As Func(Of Control, String, Control) = Function(f, n) ModalWindows.Find(Of Control)(f, n)

    Public Sub New(ByVal host As MailChimpIIIHost)
        Me.Host = host
        host.Reset()
    End Sub

    ''' <summary>A window of 082's by its class name and arguments.</summary>

    Private Function Create(ByVal name As String, ParamArray args As Object()) As Form
        Dim t = Host.Plugin("Fenmelix.MailchimpPluginIII.Plugin").GetType().Assembly.GetType("Fenmelix.MailchimpPluginIII." & name)
        Return CType(Activator.CreateInstance(t, args), Form)
    End Function

    ''' <summary>Shows the window modally and answers it (and the message boxes it opens: OK).</summary>
    Private Function Show(ByVal f As Form, ByVal action As Action(Of Form)) As List(Of String)
        Return ModalWindows.Answer(Sub() f.ShowDialog(), New Dictionary(Of String, Action(Of Form)) From {{f.GetType().Name, action}})
    End Function

    <Fact>
    Public Sub ApiKeysWindowStoresTheValidatedKeysAndRefusesAnInvalidOne()
        Dim opened = Show(Create("frmApiKeys"), Sub(f)
                                                    Assert.Equal(MailChimpIIIHost.Key, Find(f, "txtApiKeys").Text.Trim())
                                                    Find(f, "txtApiKeys").Text = "0123456789abcdef0123456789abcdef-us5" & vbCrLf & MailChimpIIIHost.Key
                                                    CType(Find(f, "btnOK"), Button).PerformClick()
                                                    Assert.Equal(DialogResult.OK, f.DialogResult)
                                                End Sub)
        Assert.Contains("MessageBoxForm|The '0123456789abcdef0123456789abcdef-us5' Api key was not validated by Mailchimp servers!", opened)
        Assert.Equal(MailChimpIIIHost.Key, CType(Host.Member("GlobalDataFile"), Fenmelix.ACTExpo.Files.OldIniFile).GetKeyValue("General", "ApiKeys"))
        Assert.Equal({MailChimpIIIHost.Key}, Host.Settings.AllApiKeys.Select(Function(k) k.ApiKey))
    End Sub

    ''' <summary>Who the campaign goes to on the service: all, tag:id, saved:id or the interests' ids.</summary>
    Private Function Target(ByVal id As String) As String
        Dim o = Host.Account.Campaign(id).SegmentOptions
        If o Is Nothing Then Return "all"
        If o("saved_segment_id") IsNot Nothing Then Return "saved:" & CStr(o("saved_segment_id"))
        Dim c = o("conditions")(0)
        Return If(CStr(c("field")) = "static_segment", "tag:" & CStr(c("value")), CStr(c("field")) & ":" & String.Join(",", c("value").Values(Of String)()))
    End Function

    ''' <summary>A draft of the Newsletter list ready to be sent (sender, reply-to, content).</summary>
    Private Function Draft(ByVal l As SupraList, ByVal title As String) As SupraCampaign
        Dim c = Host.Account.AddCampaign(Host.Account.List(MailChimpIIIHost.Newsletter), title, False)
        c.FromName = "Chris Huffman" : c.ReplyTo = "chris@example.com" : c.Html = "<p>" & title & "</p>" : c.Text = title
        Return MailChimpIIIHost.Wait(l.GetCampaignsAsync(SupraCampaign.FilterEnum.NotSentOnly, SupraCampaign.SortEnum.ByName, Nothing)).OutputObject.Single(Function(x) x.Name = title)
    End Function

    <Fact>
    Public Sub SentToChangesToATagASavedSegmentAGroupAndAll()
        Dim l = Host.List("Newsletter")
        Dim tag = MailChimpIIIHost.Wait(l.AddTagAsync("VIP"))
        tag.AddMembers(New List(Of String) From {"allison@example.com"})
        Host.Account.List(MailChimpIIIHost.Newsletter).Segments.Add(New MailChimpService.McSegment With {.Id = 9, .Name = "Named Chris", .Type = "saved",
            .Options = Newtonsoft.Json.Linq.JObject.Parse("{""match"":""all"",""conditions"":[{""condition_type"":""TextMerge"",""field"":""FNAME"",""op"":""is"",""value"":""Chris""}]}")})
        Dim campaign = Draft(l, "Summer News")
        Dim targets As New List(Of String), restored As New List(Of String)
        For Each choice In {("rbTag", "cboTags", "VIP"), ("rbSavedSegment", "cboSavedSegments", "Named Chris"), ("rbMailingGroup", "cboInterests", "Events"), ("rbAll", "", "")}
            Dim status As New CampaignStatus(campaign)
            MailChimpIIIHost.Wait(status.LoadAsync())
            Show(Create("frmChangeSentTo", l, campaign, status), Sub(f)
                                                                     MailChimpIIIHost.WaitFor(Function() CType(Find(f, "cboInterests"), ComboBox).Items.Count > 0)
                                                                     restored.Add(String.Join(",", {"rbAll", "rbTag", "rbSavedSegment", "rbMailingGroup"}.Where(Function(r) CType(Find(f, r), RadioButton).Checked)))
                                                                     CType(Find(f, choice.Item1), RadioButton).Checked = True
                                                                     If choice.Item2 <> "" Then MailChimpIIIHost.Choose(f, choice.Item2, choice.Item3)
                                                                     CType(Find(f, "btnOK"), Button).PerformClick()
                                                                     MailChimpIIIHost.WaitFor(Function() f.DialogResult = DialogResult.OK)
                                                                 End Sub)
            targets.Add(Target(campaign.Entity.Id))
        Next
        Dim events = Host.Account.List(MailChimpIIIHost.Newsletter).InterestId(101, "Events")
        Assert.Equal({"tag:" & tag.Entity.Id, "saved:9", "interests-101:" & events, "all"}, targets)
        Assert.Equal({"rbAll", "rbTag", "rbAll", "rbMailingGroup"}, restored)
    End Sub

    <Fact>
    Public Sub ChecksShowTheProblemsPassedItemsAndWarnings()
        Dim customers = Host.List("Customers")
        Dim campaign = MailChimpIIIHost.Wait(customers.GetCampaignsAsync(SupraCampaign.FilterEnum.All, SupraCampaign.SortEnum.ByName, Nothing)).OutputObject.Single()
        Dim status As New CampaignStatus(campaign)
        MailChimpIIIHost.Wait(status.LoadAsync())
        Assert.Equal("Not Ready.|3|1|Customer Survey|All Subscribers", String.Join("|", status.Details, status.Failures, status.Warnings, status.CampaignName, status.To))
        Dim shown As String = Nothing
        Show(Create("frmChecks", status, -1), Sub(f) shown = String.Join("|", {"TabPage1", "TabPage2", "TabPage3"}.Select(Function(t) Find(f, t).Text)) & "|" & Find(f, "rtfProblems").Text.Replace(vbLf, " ").Trim())
        Assert.Equal({"(3)", "(2)", "(1)"}, shown.Split("|"c).Take(3).Select(Function(t) t.Substring(t.LastIndexOf("("c))))
        Assert.Contains("The campaign has no from name.", shown)
        Assert.Contains("The campaign has no content.", shown)
    End Sub

    <Fact>
    Public Sub TestEmailGoesToTheRememberedAddresses()
        Dim l = Host.List("Newsletter")
        Dim campaign = Draft(l, "Test News")
        Show(Create("frmSendATest"), Sub(f)
                                         Find(f, "txtEmails").Text = "tester@example.com"
                                         CType(Find(f, "btnOK"), Button).PerformClick()
                                     End Sub)
        Dim second = Create("frmSendATest")
        Dim remembered As String = Nothing
        Show(second, Sub(f)
                         remembered = Find(f, "txtEmails").Text
                         CType(Find(f, "btnOK"), Button).PerformClick()
                     End Sub)
        Assert.Equal("tester@example.com", remembered)
        Dim emails = CStr(second.GetType().GetField("emails").GetValue(second))
        Assert.True(MailChimpIIIHost.Wait(campaign.SendTestAsync(emails.Split({","c, ";"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(e) e.Trim()).ToList())))
        Assert.Equal({"tester@example.com"}, Host.Account.Campaign(campaign.Entity.Id).Tests)
    End Sub

    <Fact>
    Public Sub ActivitiesShowTheContactsOpensAndClicksForTheCampaign()
        Host.EnsureTable("EXPO_MCACTIVITIES", "MC Activities", ("Campaign ID", "CAMPAIGN_ID", Act.Framework.Database.FieldDataType.Character),
                         ("Action", "ACTION", Act.Framework.Database.FieldDataType.Character), ("URL", "URL", Act.Framework.Database.FieldDataType.Character),
                         ("Action Date", "ACTION_DATE", Act.Framework.Database.FieldDataType.DateTime))
        Dim contact = Host.App.ApplicationState.CurrentContact
        Dim am As New MCActivityEntityManager()
        For Each a In {("c0ffee0001", "open", "", 1), ("c0ffee0001", "click", "http://www.example.com/spring", 2), ("c0ffee0002", "open", "", 3)}
            Dim r = am.Manager.CreateCustomEntity()
            r.Manager = am
            r.CampaignID = a.Item1 : r.Action = a.Item2 : r.Url = a.Item3 : r.ActionDate = New Date(2024, 3, a.Item4, 10, 0, 0)
            r.SetContacts(Host.App.ActFramework.Contacts.GetContactsByID(Nothing, {contact.ID}))
            r.Update()
        Next
        Dim shown As New List(Of String)
        Show(Create("frmActivities", "c0ffee0001", True, True), Sub(f)
                                                                    Dim lvw = CType(Find(f, "lvw"), ListView)
                                                                    shown.Add(String.Join(";", lvw.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text & " " & i.SubItems(2).Text)))
                                                                    CType(Find(f, "ChkClick"), CheckBox).Checked = False
                                                                    shown.Add(String.Join(";", lvw.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text)))
                                                                End Sub)
        Assert.Equal({"Click http://www.example.com/spring;Open ", "Open"}, shown)
    End Sub

    <Fact>
    Public Sub EmailsNotInTheHostAreListed()
        Dim l = Host.List("Newsletter")
        Dim members = MailChimpIIIHost.Wait(l.GetMembersAsync(Nothing, Nothing)).OutputObject
        Dim inHost = Host.App.ActFramework.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact)()
        Dim details As New Fenmelix.MailchimpPluginIII.ImportDetails(members, members.Where(Function(m) inHost.Any(Function(c) c.ValidEmailAddress = m.EmailAddress)).ToDictionary(Function(m) m, Function(m) CType(Nothing, Act.Framework.Contacts.ContactList)))
        Dim notIn = details.MembersNotAlreadyInAct.Select(Function(m) m.EmailAddress).ToList()
        Dim shown As String = Nothing
        Show(Create("frmEmailsNotInAct", notIn, "Not in the database:"), Sub(f) shown = Find(f, "Label1").Text & "|" & Find(f, "txtEmails").Text.Replace(vbCrLf, ",").Replace(vbLf, ","))
        Assert.Equal("Not in the database:|dana@example.net,evan@example.net", shown)
    End Sub
End Class
