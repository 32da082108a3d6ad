' 082 MailchimpPluginIII on 033 MailchimpConnectIII as the launcher joins them (082's Plugin written from
' its callers), on the MailChimp service's stand-in: its command's main window, the API keys window, a
' campaign's recipients changed, its checks, a test e-mail, a contact's activities, the e-mails not in
' the host; 033's calls as 082's windows and its main window make them; then the rules they rest on.
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models

''' <summary>
''' Every test class in the "MailChimpIII" collection shares the one MailChimpIIIHost that the
''' collection definition names. xUnit builds that host once and runs the collection's tests one
''' after another, so the window thread and the service's store are never used by two tests at once.
''' </summary>
<Collection("MailChimpIII")>
Public Class MailChimpIIITests
    Private ReadOnly Host As MailChimpIIIHost
    ''' <summary>
    ''' Looks up a control on a window by its name through ModalWindows.Find, typed as Control.
    ''' Callers cast the result to the control type they expect, so a control of another type fails
    ''' at that cast.
    ''' </summary>
    Private Shared ReadOnly Find As Func(Of Control, String, Control) = Function(f, n) ModalWindows.Find(Of Control)(f, n)

    Public Sub New(ByVal host As MailChimpIIIHost)
        Me.Host = host
        ' xUnit builds a new instance of this class for each test, so every test starts from the
        ' service's data file, the single valid key and only the Newsletter list's field map.
        ' Tests add segments, members, tags and mappings freely because of this reset.
        host.Reset()
    End Sub

    ''' <summary>A window of 082's by its class name and arguments.</summary>

    Private Function Create(ByVal name As String, ParamArray args As Object()) As Form
        ' Takes the window's type from the assembly that holds the Plugin object's type, with the
        ' namespace put before the name. For example, "frmApiKeys" becomes
        ' "Fenmelix.MailchimpPluginIII.frmApiKeys". An unknown name gives Nothing, and
        ' CreateInstance then throws.
        Dim t = Host.Plugin("Fenmelix.MailchimpPluginIII.Plugin").GetType().Assembly.GetType("Fenmelix.MailchimpPluginIII." & name)
        ' Activator picks the constructor whose parameters fit the runtime types of args, so each
        ' call must pass exactly what that window's constructor takes.
        Return CType(Activator.CreateInstance(t, args), Form)
    End Function

    ''' <summary>Shows the window modally and answers it (and the message boxes it opens: OK).</summary>
    Private Function Show(ByVal f As Form, ByVal action As Action(Of Form)) As List(Of String)
        ' The answer is keyed by the window's own class name, so only that window is answered. The
        ' returned list names each window that opened, with a message box as "MessageBoxForm|"
        ' followed by its text, as the tests' asserts read it.
        Return ModalWindows.Answer(Sub() f.ShowDialog(), New Dictionary(Of String, Action(Of Form)) From {{f.GetType().Name, action}})
    End Function

    <Fact>
    Public Sub CommandOpensTheMainWindowWhoseCampaignGetsATest()
        Dim listed As String = Nothing, told = False
        ' Opens the main window through the host's menu command, as a user would. Each window that
        ' opens while the command runs is answered by the entry with its class name.
        Dim opened = ModalWindows.Answer(Sub() Host.App.RunCommand("act-ui://com.act/application/menu/tools/Mailchimp Plugin III"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmMain", Sub(f)
                            ' Choosing Customers makes the window load that list's campaigns
                            ' asynchronously. The grid fills only later, so the next steps wait
                            ' for its rows.
                            MailChimpIIIHost.Choose(f, "cboLists", "Customers")
                            Dim grid = CType(Find(f, "grid"), DataGridView)
                            MailChimpIIIHost.WaitFor(Function() grid.Rows.Count > 0)
                            ' Joins "campaign:details" for every row with "|". The assert expects
                            ' exactly one row, the Customers list's only campaign.
                            listed = String.Join("|", grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("colCampaign").Value) & ":" & CStr(r.Cells("colDetails").Value)))
                            ' Selects the first row so that btnSendTest acts on that campaign.
                            grid.CurrentCell = grid.Rows(0).Cells(0)
                            CType(Find(f, "btnSendTest"), Button).PerformClick()
                            ' This handler keeps pumping messages until the message box's own
                            ' handler sets told. Without this wait, the main window's handler
                            ' would return before the test was sent and its confirmation shown.
                            MailChimpIIIHost.WaitFor(Function() told)
                        End Sub},
            {"frmSendATest", Sub(f)
                                 ' The two addresses are separated by a comma. The last assert
                                 ' expects both of them, in this order, among the campaign's tests
                                 ' on the service.
                                 Find(f, "txtEmails").Text = "tester@example.com, second@example.com"
                                 CType(Find(f, "btnOK"), Button).PerformClick()
                             End Sub},
            {"MessageBoxForm", Sub(f) told = True}})
        Assert.Equal({"frmMain", "frmSendATest", "MessageBoxForm|The test has been sent."}, opened)
        Assert.Equal("Customer Survey:Not Ready.", listed)
        Assert.Equal({"tester@example.com", "second@example.com"}, Host.Account.Campaign("c0ffee0002").Tests)
    End Sub

    <Fact>
    Public Sub ApiKeysWindowStoresTheValidatedKeysAndRefusesAnInvalidOne()
        Dim opened = Show(Create("frmApiKeys"), Sub(f)
                                                    ' The box opens filled with the keys from Settings.
                                                    ' Reset left only Key there.
                                                    Assert.Equal(MailChimpIIIHost.Key, Find(f, "txtApiKeys").Text.Trim())
                                                    ' One key per line. The first key is not one the
                                                    ' service accepts and the second is the valid Key,
                                                    ' so one validation fails and one succeeds.
                                                    Find(f, "txtApiKeys").Text = "0123456789abcdef0123456789abcdef-us5" & vbCrLf & MailChimpIIIHost.Key
                                                    CType(Find(f, "btnOK"), Button).PerformClick()
                                                    ' The window still closes with OK when one key
                                                    ' fails. The following asserts check that only the
                                                    ' validated key was kept.
                                                    Assert.Equal(DialogResult.OK, f.DialogResult)
                                                End Sub)
        Assert.Contains("MessageBoxForm|The '0123456789abcdef0123456789abcdef-us5' Api key was not validated by Mailchimp servers!", opened)
        ' Reads the stored keys back from the plugin's GlobalDataFile, section General, entry
        ' ApiKeys. That entry holds only the valid key.
        Assert.Equal(MailChimpIIIHost.Key, CType(Host.Member("GlobalDataFile"), Fenmelix.ACTExpo.Files.OldIniFile).GetKeyValue("General", "ApiKeys"))
        Assert.Equal({MailChimpIIIHost.Key}, Host.Settings.AllApiKeys.Select(Function(k) k.ApiKey))
    End Sub

    ''' <summary>Who the campaign goes to on the service: all, tag:id, saved:id or the interests' ids.</summary>
    Private Function Target(ByVal id As String) As String
        ' Reads the target straight from the service's store rather than through the plugin, so
        ' the result shows what was actually saved.
        Dim o = Host.Account.Campaign(id).SegmentOptions
        ' A campaign without segment options goes to the whole list.
        If o Is Nothing Then Return "all"
        If o("saved_segment_id") IsNot Nothing Then Return "saved:" & CStr(o("saved_segment_id"))
        ' Only the first condition is read. A tag condition has field "static_segment" and the
        ' tag's id as its value. An interest condition's field is "interests-" followed by the
        ' group id, and its value is an array of interest ids, joined here with commas, e.g.
        ' "interests-101:" followed by the Events interest's id.
        Dim c = o("conditions")(0)
        Return If(CStr(c("field")) = "static_segment", "tag:" & CStr(c("value")), CStr(c("field")) & ":" & String.Join(",", c("value").Values(Of String)()))
    End Function

    ''' <summary>A draft of the Newsletter list ready to be sent (sender, reply-to, content).</summary>
    Private Function Draft(ByVal l As SupraList, ByVal title As String) As SupraCampaign
        ' Creates the draft directly in the store, with a sender, reply-to and content set so the
        ' checks have nothing to report about them. It then reads the draft back through the
        ' list's NotSentOnly query so the caller holds the plugin's own SupraCampaign for it.
        ' Single throws if two unsent drafts share the title.
        Dim c = Host.Account.AddCampaign(Host.Account.List(MailChimpIIIHost.Newsletter), title, False)
        c.FromName = "Chris Huffman" : c.ReplyTo = "chris@example.com" : c.Html = "<p>" & title & "</p>" : c.Text = title
        Return MailChimpIIIHost.Wait(l.GetCampaignsAsync(SupraCampaign.FilterEnum.NotSentOnly, SupraCampaign.SortEnum.ByName, Nothing)).OutputObject.Single(Function(x) x.Name = title)
    End Function

    <Fact>
    Public Sub SentToChangesToATagASavedSegmentAGroupAndAll()
        Dim l = Host.List("Newsletter")
        Dim tag = MailChimpIIIHost.Wait(l.AddTagAsync("VIP"))
        tag.AddMembers(New List(Of String) From {"allison@example.com"})
        ' Adds a saved segment with id 9 directly to the store, matching members whose first name
        ' is Chris. The loop below expects "saved:9" once this segment is chosen.
        Host.Account.List(MailChimpIIIHost.Newsletter).Segments.Add(New MailChimpService.McSegment With {.Id = 9, .Name = "Named Chris", .Type = "saved",
            .Options = Newtonsoft.Json.Linq.JObject.Parse("{""match"":""all"",""conditions"":[{""condition_type"":""TextMerge"",""field"":""FNAME"",""op"":""is"",""value"":""Chris""}]}")})
        Dim campaign = Draft(l, "Summer News")
        Dim targets As New List(Of String), restored As New List(Of String)
        ' Each tuple gives the radio button, the combo box and the item to choose in it. The rbAll
        ' case has no combo box, so its box name is empty and no item is chosen. The order
        ' matters: each pass opens the window on the target saved by the pass before it.
        For Each choice In {("rbTag", "cboTags", "VIP"), ("rbSavedSegment", "cboSavedSegments", "Named Chris"), ("rbMailingGroup", "cboInterests", "Events"), ("rbAll", "", "")}
            Dim status As New CampaignStatus(campaign)
            ' A fresh, loaded status is passed on each pass so the window starts from the
            ' campaign's current target.
            MailChimpIIIHost.Wait(status.LoadAsync())
            Show(Create("frmChangeSentTo", l, campaign, status), Sub(f)
                                                                     ' The interests combo box is filled asynchronously.
                                                                     ' Waiting for it means the window has finished
                                                                     ' loading before its checked radio button is
                                                                     ' recorded.
                                                                     MailChimpIIIHost.WaitFor(Function() CType(Find(f, "cboInterests"), ComboBox).Items.Count > 0)
                                                                     ' Records which radio buttons are checked when the
                                                                     ' window opens. Per the final assert, the first,
                                                                     ' second, third and fourth openings show rbAll,
                                                                     ' rbTag, rbAll and rbMailingGroup.
                                                                     restored.Add(String.Join(",", {"rbAll", "rbTag", "rbSavedSegment", "rbMailingGroup"}.Where(Function(r) CType(Find(f, r), RadioButton).Checked)))
                                                                     CType(Find(f, choice.Item1), RadioButton).Checked = True
                                                                     If choice.Item2 <> "" Then MailChimpIIIHost.Choose(f, choice.Item2, choice.Item3)
                                                                     CType(Find(f, "btnOK"), Button).PerformClick()
                                                                     ' Saving after OK is asynchronous. Waiting for the
                                                                     ' OK result means the service holds the new target
                                                                     ' before Target reads it on the next line.
                                                                     MailChimpIIIHost.WaitFor(Function() f.DialogResult = DialogResult.OK)
                                                                 End Sub)
            targets.Add(Target(campaign.Entity.Id))
        Next
        ' Looks up in the store the id of the interest named Events in group 101, which is the
        ' value the interest target must carry.
        Dim events = Host.Account.List(MailChimpIIIHost.Newsletter).InterestId(101, "Events")
        Assert.Equal({"tag:" & tag.Entity.Id, "saved:9", "interests-101:" & events, "all"}, targets)
        Assert.Equal({"rbAll", "rbTag", "rbAll", "rbMailingGroup"}, restored)
    End Sub

    <Fact>
    Public Sub ChecksShowTheProblemsPassedItemsAndWarnings()
        Dim customers = Host.List("Customers")
        ' The Customers list has exactly one campaign, so Single takes it.
        Dim campaign = MailChimpIIIHost.Wait(customers.GetCampaignsAsync(SupraCampaign.FilterEnum.All, SupraCampaign.SortEnum.ByName, Nothing)).OutputObject.Single()
        Dim status As New CampaignStatus(campaign)
        MailChimpIIIHost.Wait(status.LoadAsync())
        ' The campaign has three failed checks and one warning. Its recipients are reported as
        ' "All Subscribers".
        Assert.Equal("Not Ready.|3|1|Customer Survey|All Subscribers", String.Join("|", status.Details, status.Failures, status.Warnings, status.CampaignName, status.To))
        Dim shown As String = Nothing
        ' Opens the checks window on the loaded status with -1. It captures the three tab captions
        ' and the problems text, with its line breaks turned into spaces.
        Show(Create("frmChecks", status, -1), Sub(f) shown = String.Join("|", {"TabPage1", "TabPage2", "TabPage3"}.Select(Function(t) Find(f, t).Text)) & "|" & Find(f, "rtfProblems").Text.Replace(vbLf, " ").Trim())
        ' Each tab caption ends with its count in brackets, cut out from the last "(". For
        ' example, a caption ending "(3)" gives "(3)". The expected counts are three, two and one
        ' for the first, second and third tab.
        Assert.Equal({"(3)", "(2)", "(1)"}, shown.Split("|"c).Take(3).Select(Function(t) t.Substring(t.LastIndexOf("("c))))
        Assert.Contains("The campaign has no from name.", shown)
        Assert.Contains("The campaign has no content.", shown)
    End Sub

    <Fact>
    Public Sub TestEmailGoesToTheRememberedAddresses()
        Dim l = Host.List("Newsletter")
        Dim campaign = Draft(l, "Test News")
        ' This first window has no campaign argument. It only records the entered address, which
        ' the second window below then shows already filled in.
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
        ' Reads the second window's public field "emails" by reflection, which holds the address
        ' text it accepted.
        Dim emails = CStr(second.GetType().GetField("emails").GetValue(second))
        ' Splits the saved text on commas and semicolons and trims each address. If the send
        ' fails, the campaign's LastExceptions are joined into the assert's message.
        Assert.True(MailChimpIIIHost.Wait(campaign.SendTestAsync(emails.Split({","c, ";"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(e) e.Trim()).ToList())), String.Join("; ", campaign.LastExceptions.Select(Function(x) x.ToString())))
        Assert.Equal({"tester@example.com"}, Host.Account.Campaign(campaign.Entity.Id).Tests)
    End Sub

    <Fact>
    Public Sub ActivitiesShowTheContactsOpensAndClicksForTheCampaign()
        ' Creates the activities table with its four fields only if the host does not have it yet.
        ' When it already exists, nothing changes.
        Host.EnsureTable("EXPO_MCACTIVITIES", "MC Activities", ("Campaign ID", "CAMPAIGN_ID", Act.Framework.Database.FieldDataType.Character),
                         ("Action", "ACTION", Act.Framework.Database.FieldDataType.Character), ("URL", "URL", Act.Framework.Database.FieldDataType.Character),
                         ("Action Date", "ACTION_DATE", Act.Framework.Database.FieldDataType.DateTime))
        Dim contact = Host.App.ApplicationState.CurrentContact
        Dim am As New Fenmelix.MailChimpConnectII.MCActivityEntityManager()
        ' Each tuple is campaign id, action, URL and day of month. Two records belong to the
        ' campaign viewed below and one belongs to the other campaign.
        For Each a In {("c0ffee0001", "open", "", 1), ("c0ffee0001", "click", "http://www.example.com/spring", 2), ("c0ffee0002", "open", "", 3)}
            Dim r = am.Manager.CreateCustomEntity()
            r.Manager = am
            r.CampaignID = a.Item1 : r.Action = a.Item2 : r.Url = a.Item3 : r.ActionDate = New Date(2024, 3, a.Item4, 10, 0, 0)
            ' Links each record to the host's current contact.
            r.SetContacts(Host.App.ActFramework.Contacts.GetContactsByID(Nothing, {contact.ID}))
            r.Update()
        Next
        Dim shown As New List(Of String)
        ' Opens the activities window for campaign c0ffee0001 with both flags True. The record of
        ' c0ffee0002 must not appear.
        Show(Create("frmActivities", "c0ffee0001", True, True), Sub(f)
                                                                    Dim lvw = CType(Find(f, "lvw"), ListView)
                                                                    shown.Add(String.Join(";", lvw.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text & " " & i.SubItems(2).Text)))
                                                                    ' Clearing the click box refilters the list at once,
                                                                    ' leaving only the open.
                                                                    CType(Find(f, "ChkClick"), CheckBox).Checked = False
                                                                    shown.Add(String.Join(";", lvw.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text)))
                                                                End Sub)
        ' The first snapshot expects the click row before the open row. The open's empty URL
        ' leaves a trailing space.
        Assert.Equal({"Click http://www.example.com/spring;Open ", "Open"}, shown)
    End Sub

    <Fact>
    Public Sub EmailsNotInTheHostAreListed()
        Dim l = Host.List("Newsletter")
        Dim members = MailChimpIIIHost.Wait(l.GetMembersAsync(Nothing, Nothing)).OutputObject
        Dim inHost = Host.App.ActFramework.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact)()
        ' A member counts as already in the host when some contact's ValidEmailAddress equals its
        ' address exactly. Those members map to Nothing, and MembersNotAlreadyInAct yields the
        ' rest.
        Dim details As New Fenmelix.MailchimpPluginIII.ImportDetails(members, members.Where(Function(m) inHost.Any(Function(c) c.ValidEmailAddress = m.EmailAddress)).ToDictionary(Function(m) m, Function(m) CType(Nothing, Act.Framework.Contacts.ContactList)))
        Dim notIn = details.MembersNotAlreadyInAct.Select(Function(m) m.EmailAddress).ToList()
        Dim shown As String = Nothing
        ' Captures the label and the e-mail box, with either kind of line break turned into a
        ' comma.
        Show(Create("frmEmailsNotInAct", notIn, "Not in the database:"), Sub(f) shown = Find(f, "Label1").Text & "|" & Find(f, "txtEmails").Text.Replace(vbCrLf, ",").Replace(vbLf, ","))
        Assert.Equal("Not in the database:|dana@example.net,evan@example.net", shown)
    End Sub

    <Fact>
    Public Sub ListsAndTheirFieldMapAreReadSavedAndValidated()
        Dim message As String = Nothing
        ' Sorting by creation date puts Customers first. That is why the Newsletter list is taken
        ' at index 1 below.
        Dim lists = SupraLists.GetLists(New MailChimpManager(MailChimpIIIHost.Key), Host.Settings, SupraLists.SortEnum.ByCreationDate, message)
        Assert.Equal({"Customers|1", "Newsletter|3"}, lists.Select(Function(x) x.Name & "|" & x.MemberCount))
        Dim l = lists(1)
        Assert.Equal({"Email Address", "First Name", "Last Name", "Phone"}, l.GetFieldNames())
        ' The map validates because Reset mapped EMAIL, FNAME and LNAME, and Phone is not
        ' required.
        Assert.Equal(SupraList.FieldMapValidationEnum.Validated, l.ValidateFieldMap(message))
        l.FieldMap.Remove(l.FieldMap.Keys.First(Function(k) k.Tag = "LNAME"))
        l.SaveFieldMap(Host.Settings.DatabaseDataFile)
        ' Reading the list anew shows that only EMAIL and FNAME were saved once LNAME was removed.
        Assert.Equal({"EMAIL", "FNAME"}, Host.List("Newsletter").FieldMap.Keys.Select(Function(k) k.Tag).OrderBy(Function(t) t))
    End Sub

    ''' <summary>Runs a batch of the list's and waits for its monitor to see it finished (at most 30 s). The
    ''' monitor's tick comes back to this thread after its await, as to the host's window thread, so the
    ''' batch's log line is written when the wait ends.</summary>
    Private Function RunBatch(ByVal l As SupraList, ByVal item As BatchMonitorItem, ByVal folder As String) As BatchEventArgs
        Dim done As BatchEventArgs = Nothing
        Dim previous = Threading.SynchronizationContext.Current
        ' The monitor's awaits resume through the current synchronization context. Installing a
        ' Windows Forms context sends them back to this thread, which WaitFor pumps. The earlier
        ' context is restored in Finally so later tests are unaffected.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Try
            ' The batch log is written to folder & "BatchLogs.txt", as the tests read it, so
            ' folder must end with a separator.
            Dim monitor As New BatchMonitor("Members", l.Manager, folder)
            monitor.Items.Add(item)
            AddHandler monitor.OperationCompleted, Sub(s, e) done = e
            ' If 30 seconds pass with no completion, done stays Nothing and the caller's asserts
            ' fail on it.
            MailChimpIIIHost.WaitFor(Function() done IsNot Nothing)
        Finally
            Threading.SynchronizationContext.SetSynchronizationContext(previous)
        End Try
        Return done
    End Function

    <Fact>
    Public Sub MembersAreAddedTaggedAndArchivedThroughBatches()
        ' Reset clears the Customers list's map, so this test maps its e-mail and first name
        ' itself.
        Host.Settings.DatabaseDataFile.SetKeyValue("f6e5d4c3b2", "EMAIL", "TBL_CONTACT.EMAIL")
        Host.Settings.DatabaseDataFile.SetKeyValue("f6e5d4c3b2", "FNAME", "TBL_CONTACT.FIRSTNAME")
        Dim customers = Host.List("Customers")
        ' Takes three host contacts by address. Chris is the Customers list's only member, so only
        ' the other two count as not subscribed.
        Dim contacts = Host.App.ActFramework.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact)().Where(Function(c) {"chris@example.com", "allison@example.com", "brian@example.org"}.Contains(c.ValidEmailAddress)).ToList()
        Dim newOnes = MailChimpIIIHost.Wait(customers.GetContactsNotSubscribedAsync(contacts)).OutputObject
        Assert.Equal({"allison@example.com", "brian@example.org"}, newOnes.Select(Function(c) customers.GetActContactEmail(c)).OrderBy(Function(e) e))
        Dim tag = MailChimpIIIHost.Wait(customers.AddTagAsync("From ACT"))
        ' A new, unique folder under the temp path, with a trailing separator, keeps this test's
        ' batch log apart from others.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N")) & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(folder)
        Dim added = RunBatch(customers, MailChimpIIIHost.Wait(customers.Get_AddUpdateMembers_BatchMonitorItemAsync(newOnes.Select(Function(c) New SupraMember(c, customers, Nothing)).ToList(), tag)).OutputObject, folder)
        ' The add-and-tag batch for the two new members must end "finished" with four finished
        ' operations and none errored.
        Assert.Equal("finished|4|0", String.Join("|", added.Batch.Status, added.Batch.FinishedOperations, added.Batch.ErroredOperations))
        Dim list = Host.Account.List("f6e5d4c3b2")
        Assert.Equal({"allison@example.com|Allison|subscribed", "brian@example.org|Brian|subscribed", "chris@example.com|Chris|subscribed"}, list.Members.Select(Function(m) m.Email & "|" & m.Merges("FNAME") & "|" & m.Status).OrderBy(Function(m) m))
        ' The tag created above is the list's only segment and holds exactly the two members just
        ' added.
        Assert.Equal({"allison@example.com", "brian@example.org"}, list.Segments.Single().Emails.OrderBy(Function(e) e))
        ' The archive batch writes to the same folder, so the log read below must still contain
        ' the first batch's line.
        RunBatch(customers, MailChimpIIIHost.Wait(customers.Get_ArchiveMembers_BatchMonitorItemAsync(New List(Of String) From {"brian@example.org"})).OutputObject, folder)
        Assert.Equal("archived", list.Member("brian@example.org").Status)
        Assert.Contains("- Name: Members(1) - Completed: 4 - With Errors: 0 - Url: ", IO.File.ReadAllText(folder & "BatchLogs.txt"))
        IO.Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub HostContactsAreCreatedMatchedAndUpdatedFromMembers()
        Dim l = Host.List("Newsletter")
        ' Adds a member directly to the store with only a first name, so no host contact exists
        ' for it yet.
        Host.Account.List(MailChimpIIIHost.Newsletter).Members.Add(New MailChimpService.McMember With {.Email = "frank@example.net", .Merges = New Dictionary(Of String, String) From {{"FNAME", "Frank"}}})
        Dim frank = MailChimpIIIHost.Wait(l.GetMemberAsync("frank@example.net"))
        ' Creates the host contact from the member through the Newsletter list's field map.
        Dim created = MailChimpIIIHost.Wait(l.AddContactToActAsync(frank)).OutputObject
        Assert.Equal("Frank|frank@example.net", created.FullName & "|" & created.ValidEmailAddress)
        Dim campaign = Draft(l, "Match News")
        ' Finds host contacts whose mapped e-mail field, the list's EmailField, holds that
        ' address. The assert expects exactly the contact just created.
        Dim matched = campaign.GetContacts("frank@example.net", Host.App.ActFramework, l.EmailField)
        Assert.Equal({created.ID}, matched.Cast(Of Act.Framework.Contacts.Contact)().Select(Function(c) c.ID))
        frank.Entity.MergeFields("LNAME") = "Walker"
        Assert.True(MailChimpIIIHost.Wait(l.UpdateContactAsync(frank.Entity, matched)))
        ' The map sends LNAME to the contact's last name, so the updated full name becomes "Frank
        ' Walker".
        Assert.Equal("Frank Walker", Host.App.ActFramework.Contacts.GetContactsByID(Nothing, {created.ID}).Cast(Of Act.Framework.Contacts.Contact)().Single().FullName)
    End Sub

    <Fact>
    Public Sub TagsSavedSegmentsAndInterestsGiveTheirMembers()
        Dim l = Host.List("Newsletter")
        Dim tag = MailChimpIIIHost.Wait(l.AddTagAsync("Friends"))
        ' Both addresses are members of the list, so TotalAdded is 2.
        Assert.Equal(2, tag.AddMembers(New List(Of String) From {"chris@example.com", "evan@example.net"}).TotalAdded)
        Assert.Equal({"chris@example.com", "evan@example.net"}, MailChimpIIIHost.Wait(tag.GetEmailsAsync(False, Nothing)).OutputObject.OrderBy(Function(e) e))
        Assert.True(MailChimpIIIHost.Wait(tag.RenameAsync("Best Friends")))
        Assert.True(tag.RemoveMember("evan@example.net"))
        Dim tags = MailChimpIIIHost.Wait(l.GetTagsAsync())
        ' After the rename and the removal of one member, the list has one tag with one member.
        Assert.Equal({"Best Friends|1"}, tags.Select(Function(t) t.Name & "|" & t.MemberCount))
        Assert.True(MailChimpIIIHost.Wait(l.DeleteTagAsync(tag.Entity.Id)))
        Assert.Empty(MailChimpIIIHost.Wait(l.GetTagsAsync()))
        ' Adds a saved segment with id 7 to the store that matches any member whose first name is
        ' Chris or whose e-mail contains "brian".
        Host.Account.List(MailChimpIIIHost.Newsletter).Segments.Add(New MailChimpService.McSegment With {.Id = 7, .Name = "Named Chris", .Type = "saved",
            .Options = Newtonsoft.Json.Linq.JObject.Parse("{""match"":""any"",""conditions"":[{""field"":""FNAME"",""op"":""is"",""value"":""Chris""},{""field"":""EMAIL"",""op"":""contains"",""value"":""brian""}]}")})
        Dim saved = MailChimpIIIHost.Wait(l.GetSegmentsAsync()).Single()
        Dim status As ProgressReporting.OperationStatusEnum
        Assert.Equal({"chris@example.com"}, saved.GetEmails(False, status))
        ' Per the two asserts, GetEmails with False gives only the Chris member, and with True
        ' gives the brian address as well.
        Assert.Equal({"brian@example.org", "chris@example.com"}, saved.GetEmails(True, status).OrderBy(Function(e) e))
        Dim interests = MailChimpIIIHost.Wait(l.GetInterestsAsync())
        Assert.Equal({"Events", "Products"}, interests.Select(Function(i) i.Name))
        ' The first interest, Events, has the allison and evan addresses as members.
        Assert.Equal({"allison@example.com", "evan@example.net"}, MailChimpIIIHost.Wait(interests(0).GetEmailsAsync(False, Nothing)).OutputObject.OrderBy(Function(e) e))
    End Sub

    <Fact>
    Public Sub CampaignsAreListedReplicatedRenamedScheduledAndSent()
        Dim l = Host.List("Newsletter")
        Dim summer = Draft(l, "Summer News")
        ' Both campaigns' display names carry the " [R]" suffix. Only Spring News is listed as
        ' sent.
        Assert.Equal({"Spring News [R]", "Summer News [R]"}, MailChimpIIIHost.Wait(l.GetCampaignsAsync(SupraCampaign.FilterEnum.All, SupraCampaign.SortEnum.ByName, Nothing)).OutputObject.Select(Function(c) c.DisplayName))
        Assert.Equal({"Spring News"}, MailChimpIIIHost.Wait(l.GetCampaignsAsync(SupraCampaign.FilterEnum.SentOnly, SupraCampaign.SortEnum.BySendTime, Nothing)).OutputObject.Select(Function(c) c.Name))
        Dim copy = MailChimpIIIHost.Wait(l.ReplicateCampaignAsync(summer, "Autumn News"))
        Dim renamed = MailChimpIIIHost.Wait(copy.RenameAsync(copy, "Winter News"))
        ' Renaming goes through the plugin, and the service still holds the copy with status
        ' "save".
        Assert.Equal("Winter News|save", renamed.Name & "|" & Host.Account.Campaign(renamed.Entity.Id).Status)
        Assert.True(MailChimpIIIHost.Wait(summer.ScheduleAsync(New Date(2030, 1, 1, 9, 0, 0))))
        Assert.Equal("schedule|2030-01-01 09:00", Host.Account.Campaign(summer.Entity.Id).Status & "|" & Host.Account.Campaign(summer.Entity.Id).SendTime.Value.ToString("yyyy-MM-dd HH:mm"))
        Assert.True(MailChimpIIIHost.Wait(summer.UnscheduleAsync()))
        Assert.True(MailChimpIIIHost.Wait(summer.AssignToInterestAsync(MailChimpIIIHost.Wait(l.GetInterestsAsync()).First(Function(i) i.Name = "Products"))))
        Assert.True(MailChimpIIIHost.Wait(summer.SendAsync()))
        ' The campaign was assigned to the Products interest before sending, so its recipients are
        ' exactly that interest's members.
        Assert.Equal("sent|chris@example.com,evan@example.net", Host.Account.Campaign(summer.Entity.Id).Status & "|" & String.Join(",", Host.Account.Campaign(summer.Entity.Id).Recipients.OrderBy(Function(e) e)))
    End Sub

    <Fact>
    Public Sub CampaignScheduledOutsideUtcIsReportedScheduled()
        Dim summer = Draft(Host.List("Newsletter"), "Summer News")
        Dim zone = Environment.GetEnvironmentVariable("TZ")
        Environment.SetEnvironmentVariable("TZ", "America/Phoenix")
        ' TimeZoneInfo caches the local zone. Clearing the cache after changing TZ makes the new
        ' zone count, and the same is done after restoring it in Finally.
        TimeZoneInfo.ClearCachedData()
        Try
            Assert.True(MailChimpIIIHost.Wait(summer.ScheduleAsync(New Date(2030, 1, 1, 9, 0, 0))))
        Finally
            Environment.SetEnvironmentVariable("TZ", zone)
            TimeZoneInfo.ClearCachedData()
        End Try
        ' Phoenix is UTC−7 all year, so 9:00 local is stored on the service as 16:00.
        Assert.Equal(New Date(2030, 1, 1, 16, 0, 0), Host.Account.Campaign(summer.Entity.Id).SendTime.Value)
    End Sub

    <Fact>
    Public Sub CampaignSentToAnInterestNamesTheInterestsConditionType()
        Dim l = Host.List("Newsletter")
        Dim campaign = Draft(l, "Interest News")
        Assert.True(MailChimpIIIHost.Wait(campaign.AssignToInterestAsync(MailChimpIIIHost.Wait(l.GetInterestsAsync()).First())))
        ' Reads the condition type of the first condition saved for the campaign, which must be
        ' "Interests".
        Assert.Equal("Interests", CStr(Host.Account.Campaign(campaign.Entity.Id).SegmentOptions("conditions")(0)("condition_type")))
    End Sub

    <Fact>
    Public Sub EmailActivityAndRecipientsOfASentCampaignAreImported()
        Dim spring = MailChimpIIIHost.Wait(Host.List("Newsletter").GetCampaignByIdAsync("c0ffee0001"))
        Dim all = MailChimpIIIHost.Wait(spring.GetEmailActivityAsync(Nothing)).OutputObject
        Assert.Equal({"allison@example.com:bounce", "brian@example.org:unsub", "chris@example.com:open,open,click", "evan@example.net:bounce"},
                     all.Select(Function(a) a.EmailAddress & ":" & String.Join(",", a.Activity.Select(Function(x) x.Action))).OrderBy(Function(a) a))
        Dim since = MailChimpIIIHost.Wait(spring.GetEmailActivityAsync(New Date(2024, 3, 2, 0, 0, 0, DateTimeKind.Utc))).OutputObject
        ' The lower bound drops earlier events: chris keeps one open and the click, brian keeps
        ' the unsubscribe, and the bounces of allison and evan drop out.
        Assert.Equal({"brian@example.org:unsub", "chris@example.com:open,click"}, since.Select(Function(a) a.EmailAddress & ":" & String.Join(",", a.Activity.Select(Function(x) x.Action))).OrderBy(Function(a) a))
        Dim sent As New List(Of SentTo), hard As New List(Of SentTo), soft As New List(Of SentTo), opened As New List(Of SentTo)
        ' Fills four lists in the order sent, hard bounces, soft bounces and opened. The next
        ' assert expects allison as a hard bounce and evan as a soft one.
        Assert.Equal(ProgressReporting.OperationStatusEnum.NotCancelled, spring.GetCampaignMembers(sent, hard, soft, opened))
        Assert.Equal("brian@example.org,chris@example.com|allison@example.com|evan@example.net|chris@example.com",
                     String.Join("|", {sent, hard, soft, opened}.Select(Function(x) String.Join(",", x.Select(Function(r) r.EmailAddress).OrderBy(Function(e) e)))))
    End Sub

    <Fact>
    Public Sub FieldMapValidationNamesTheUnmappedRequiredFieldTheMissingEmailAndAnEmptyMap()
        ' Makes Phone a required merge field in the store, while Reset left it unmapped.
        Host.Account.List(MailChimpIIIHost.Newsletter).MergeFields.Single(Function(f) f.Tag = "PHONE").Required = True
        Dim message As String = Nothing
        Assert.Equal(SupraList.FieldMapValidationEnum.ErrorsFound, Host.List("Newsletter").ValidateFieldMap(message))
        Assert.Equal("Phone is a required field. It needs to be mapped to an Act! field.", message)
        Host.Settings.DatabaseDataFile.SetKeyValue(MailChimpIIIHost.Newsletter, "EMAIL", "")
        Host.Settings.DatabaseDataFile.SetKeyValue(MailChimpIIIHost.Newsletter, "PHONE", "TBL_CONTACT.BUSINESS_PHONE")
        ' With the e-mail mapping emptied and Phone mapped, the result is the missing e-mail
        ' rather than the required field.
        Assert.Equal(SupraList.FieldMapValidationEnum.InvalidEmailField, Host.List("Newsletter").ValidateFieldMap(message))
        ' Reset clears the Customers list's map, so its validation reports an empty map.
        Assert.Equal(SupraList.FieldMapValidationEnum.MapIsEmpty, Host.List("Customers").ValidateFieldMap(message))
    End Sub

    <Fact>
    Public Sub BatchResultsCountTheOperationsThatFailed()
        Dim l = Host.List("Newsletter")
        ' One valid address and one malformed one. The batch is expected to finish with two
        ' operations, one of them errored.
        Dim members = {"allison@example.com", "not an address"}.Select(Function(e) New SupraMember(New Member With {.EmailAddress = e}, l)).ToList()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N")) & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(folder)
        Try
            Dim done = RunBatch(l, MailChimpIIIHost.Wait(l.Get_AddUpdateMembers_BatchMonitorItemAsync(members, Nothing)).OutputObject, folder)
            Assert.Equal("finished|2|1", String.Join("|", done.Batch.Status, done.Batch.FinishedOperations, done.Batch.ErroredOperations))
            Assert.Contains("Completed: 2 - With Errors: 1", IO.File.ReadAllText(folder & "BatchLogs.txt"))
        Finally
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub AMemberAddedWithoutUpdateKeepsTheExistingMembersData()
        Dim l = Host.List("Newsletter")
        Dim chris As New Member With {.EmailAddress = "chris@example.com"}
        chris.MergeFields("FNAME") = "Christopher"
        ' False means no update: the existing chris member keeps "Chris" both in the returned
        ' member and in the store, despite the new first name sent.
        Dim added = MailChimpIIIHost.Wait(l.AddMemberAsync(New SupraMember(chris, l), False)).OutputObject
        Assert.Equal("Chris|Chris", CStr(added.MergeFields("FNAME")) & "|" & Host.Account.List(MailChimpIIIHost.Newsletter).Member("chris@example.com").Merges("FNAME"))
    End Sub

    <Fact>
    Public Sub ContactsNotSubscribedIgnoreTheAddressCaseAndAreAllOfAnEmptyAudience()
        Host.Settings.DatabaseDataFile.SetKeyValue("f6e5d4c3b2", "EMAIL", "TBL_CONTACT.EMAIL")
        Dim customers = Host.List("Customers")
        Dim contacts = Host.App.ActFramework.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact)().Where(Function(c) {"chris@example.com", "allison@example.com", "brian@example.org"}.Contains(c.ValidEmailAddress)).ToList()
        Dim notSubscribed = Function() MailChimpIIIHost.Wait(customers.GetContactsNotSubscribedAsync(contacts)).OutputObject.Select(Function(c) customers.GetActContactEmail(c)).OrderBy(Function(e) e)
        ' The e-mail is compared without regard to case, so the member with this mixed-case
        ' address still counts as the chris contact.
        Host.Account.List("f6e5d4c3b2").Members.Single().Email = "Chris@Example.com"
        Assert.Equal({"allison@example.com", "brian@example.org"}, notSubscribed())
        ' With no members left, every given contact is reported as not subscribed.
        Host.Account.List("f6e5d4c3b2").Members.Clear()
        Assert.Equal({"allison@example.com", "brian@example.org", "chris@example.com"}, notSubscribed())
    End Sub

    <Fact>
    Public Sub BatchMonitorCompletesOnlyWhenEveryBatchHasFinished()
        Dim l = Host.List("Newsletter")
        Dim finished = MailChimpIIIHost.Wait(l.Get_ArchiveMembers_BatchMonitorItemAsync(New List(Of String) From {"evan@example.net"})).OutputObject
        Dim raised As String = Nothing
        Dim previous = Threading.SynchronizationContext.Current
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Try
            Dim monitor As New BatchMonitor("Members", l.Manager, IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N")) & IO.Path.DirectorySeparatorChar)
            ' Two items are watched, and only the first comes from a batch started here. The
            ' assert expects the partial-completion event rather than the completion event.
            monitor.Items.AddRange({finished, New BatchMonitorItem("0000000000", 1)})
            AddHandler monitor.OperationCompleted, Sub(s, e) raised = "completed"
            AddHandler monitor.OperationPartiallyCompleted, Sub(s, e) raised = "partially completed"
            ' Whichever event fires first sets raised. WaitFor pumps messages so the monitor's
            ' ticks can run on this thread.
            MailChimpIIIHost.WaitFor(Function() raised IsNot Nothing)
        Finally
            Threading.SynchronizationContext.SetSynchronizationContext(previous)
        End Try
        Assert.Equal("partially completed", raised)
    End Sub

    <Fact>
    Public Sub TagCountsAllItsMembers()
        Dim tag = MailChimpIIIHost.Wait(Host.List("Newsletter").AddTagAsync("Counted"))
        tag.AddMembers(New List(Of String) From {"chris@example.com", "evan@example.net"})
        ' The count includes both members just added.
        Assert.Equal(2, tag.GetMemberCount())
    End Sub

    <Fact>
    Public Sub CampaignsOfARefusedKeyEndAbortedWithTheError()
        Dim l = Host.List("Newsletter")
        ' Gives the list a manager with a key the service refuses, the same key the API keys
        ' window rejects.
        l.Manager = New MailChimpManager("0123456789abcdef0123456789abcdef-us5")
        Dim campaigns = MailChimpIIIHost.Wait(l.GetCampaignsAsync(SupraCampaign.FilterEnum.All, SupraCampaign.SortEnum.ByName, Nothing))
        Assert.Equal(ProgressReporting.OperationStatusEnum.AbortedDueToError, campaigns.Status)
        ' The failed call leaves exactly one exception in the list's LastExceptions.
        Assert.Single(l.LastExceptions)
        Dim spring = MailChimpIIIHost.Wait(Host.List("Newsletter").GetCampaignByIdAsync("c0ffee0001"))
        ' The campaign is fetched with the valid key first, then given the refused manager, so
        ' only the members call below fails.
        spring.Manager = l.Manager
        Assert.Equal(ProgressReporting.OperationStatusEnum.AbortedDueToError, spring.GetCampaignMembers(Nothing, Nothing, Nothing, Nothing))
        Assert.Single(spring.LastExceptions)
    End Sub
End Class
