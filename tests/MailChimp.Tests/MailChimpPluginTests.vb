' 034 MailChimpPlugin on 032 MailChimpConnect as the launcher joins them (its Plugin written from its
' callers), on the MailChimp service's stand-in: the main window counting the account's lists, groups
' and campaigns, lookups of the subscribers of a list or group and of the unsubscribed, imports of a
' list's contacts and of a campaign's results with their histories, exports of the lookup, the custom
' tables, field maps, history types, preferences and a refused key; then the rules they rest on.

<Collection("MailChimp")>
Public Class MailChimpPluginTests
    ''' <summary>
    ''' One MailChimpHost is shared by every test of the collection, so state a test changes
    ''' persists unless Reset restores it.
    ''' </summary>
    Private ReadOnly Host As MailChimpHost
    Private Shared ReadOnly Find As Func(Of Control, String, Control) = Function(f, n) ModalWindows.Find(Of Control)(f, n)

    Public Sub New(ByVal host As MailChimpHost)
        Me.Host = host
        ' xUnit builds the class anew for each test, so Reset runs before every test and restores
        ' the store's accounts, the key, the Newsletter field map and the history types.
        host.Reset()
    End Sub

    ''' <summary>
    ''' The store's first account, read live, so tests can edit its lists, members and campaigns in
    ''' place before opening the add-on.
    ''' </summary>
    Private ReadOnly Property Account As MailChimpService.McAccount
        Get
            Return Host.Server.Store.Accounts(0)
        End Get
    End Property

    <Fact>
    Public Sub CommandOpensTheMainWindowCountingListsGroupsAndCampaigns()
        Dim shown As String = Nothing
        ' Main runs the action only after the main window has read the account and its splash is
        ' gone, so the labels already show counts.
        Host.Main(Sub(f) shown = String.Join("|", {"lbLists", "lbGroups", "lbCampaigns"}.Select(Function(n) Find(f, n).Text)) & "|" & CType(Find(f, "StatusStrip1"), StatusStrip).Items(0).Text)
        Assert.Equal("- 2 Lists|- 2 Groups|- 2 Campaigns|API Key validated by MailChimp server.", shown)
    End Sub

    <Fact>
    Public Sub AnInvalidKeyIsRefusedAndAMissingServerSaidSo()
        ' A key of the same shape as the valid one that the server does not accept.
        Host.Member("APIKEY") = "0123456789abcdef0123456789abcdef-us5"
        Dim status As String = Nothing
        Dim opened = Host.Main(Sub(f) status = CType(Find(f, "StatusStrip1"), StatusStrip).Items(0).Text)
        Assert.Equal("API Key is invalid.", status)
        ' Answer records each message box as its type name and text, so the refusal message can be
        ' found among the opened windows.
        Assert.Contains("MessageBoxForm|Your API Key was not recognized by MailChimp server. Please make sure your enter a valid API Key under Options>Preferences", opened)
        Dim url = Microsoft.Win32.Registry.GetValue(MailChimpService.MailChimpServer.SettingsKey, "MailChimpServerURL", "")
        ' The add-on reads the server address from this registry value; pointing it at a port with
        ' no server makes the connection fail.
        Microsoft.Win32.Registry.SetValue(MailChimpService.MailChimpServer.SettingsKey, "MailChimpServerURL", "http://localhost:1")
        Try
            ' The valid key again, so the status reflects the failed connection and not the key.
            Host.Member("APIKEY") = MailChimpHost.Key
            Host.Main(Sub(f) status = CType(Find(f, "StatusStrip1"), StatusStrip).Items(0).Text)
        Finally
            ' Restored in Finally so later tests sharing the host still reach the server even if
            ' Main throws.
            Microsoft.Win32.Registry.SetValue(MailChimpService.MailChimpServer.SettingsKey, "MailChimpServerURL", url)
        End Try
        Assert.Equal("Unable to connect to MailChimp server.", status)
    End Sub

    ''' <summary>Looks up through the lookup window: the list, the group ("" for none), replacing the lookup.</summary>
    Private Sub LookupSubscribers(ByVal group As String)
        ' The lookup menu opens the lookup window; a following select-lookup window is answered
        ' with OK.
        Host.Main(Sub(f) MailChimpHost.Click(f, "mnuLookup"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmLookupContacts", Sub(l)
                                      MailChimpHost.Choose(l, "cboMailingLists", "Newsletter")
                                      MailChimpHost.Choose(l, "cboMailingGroups", group)
                                      CType(Find(l, "btnOK"), Button).PerformClick()
                                      ' Answer closes the window once this action returns, so the
                                      ' action waits until the window has set its OK result
                                      ' itself.
                                      MailChimpHost.WaitFor(Function() l.DialogResult = DialogResult.OK)
                                  End Sub},
            {"frmSelectLookup", Sub(s) CType(Find(s, "btnOK"), Button).PerformClick()}})
    End Sub

    <Fact>
    Public Sub LookupOfTheContactsSubscribedToAListOrGroup()
        LookupSubscribers("")
        ' The address left out belongs to a contact that the list import creates; since the host
        ' is shared, whether it exists depends on which tests ran first, and the result is sorted
        ' because lookup order is not fixed.
        Assert.Equal({"allison@example.com", "chris@example.com"}, Host.CurrentEmails().Where(Function(m) m <> "evan@example.net").OrderBy(Function(m) m))
        LookupSubscribers("Events")
        ' With the Events group chosen only members in that group remain.
        Assert.Equal({"allison@example.com"}, Host.CurrentEmails().Where(Function(m) m <> "evan@example.net"))
    End Sub

    <Fact>
    Public Sub LookupOfAGroupWhoseNameHoldsAnAmpersand()
        Dim news = Account.List(MailChimpHost.Newsletter)
        ' Adds a group whose name holds '&' to the first grouping and puts one member in it under
        ' grouping 101, so the lookup must match the name as the store holds it.
        news.Groupings(0).Groups.Add("Shows & Talks")
        news.Member("chris@example.com").Interests(101).Add("Shows & Talks")
        LookupSubscribers("Shows & Talks")
        Assert.Equal({"chris@example.com"}, Host.CurrentEmails())
    End Sub

    <Fact>
    Public Sub LookupOfTheUnsubscribedAndCleanedEmails()
        Host.Main(Sub(f) MailChimpHost.Click(f, "mnuLookupUnsubscribed"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmLookupUnsubscribed", Sub(l)
                                          MailChimpHost.Choose(l, "cboMailingLists", "Newsletter")
                                          ' Both boxes checked, so the lookup takes unsubscribed
                                          ' and cleaned members together.
                                          CType(Find(l, "chkUnsubscribed"), CheckBox).Checked = True
                                          CType(Find(l, "chkCleaned"), CheckBox).Checked = True
                                          CType(Find(l, "btnOK"), Button).PerformClick()
                                      End Sub}})
        Assert.Equal({"brian@example.org"}, Host.CurrentEmails())
    End Sub

    <Fact>
    Public Sub ImportOfAListsContactsRecordsTheList()
        ' The import records the list in a custom table, so the tables must exist first.
        Host.EnsureTables()
        Dim opened = Host.Main(Sub(f) MailChimpHost.Click(f, "mnuImportList"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmImportContacts", Sub(l)
                                      MailChimpHost.Choose(l, "cboMailingLists", "Newsletter")
                                      CType(Find(l, "btnOK"), Button).PerformClick()
                                  End Sub}})
        ' Of the list's three members, one has no contact yet and is created; the other two match
        ' existing contacts.
        Assert.Contains("MessageBoxForm|1 contact imported from the MailChimp list 'Newsletter'; 2 already in ACT!.", opened)
        ' Single also proves the import created exactly one contact for that address.
        Dim evan = Host.App.ActFramework.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact)().Single(Function(c) c.ValidEmailAddress = "evan@example.net")
        Assert.Equal("Evan", evan.FullName)
        ' The list manager is read late-bound; each row is rendered as list ID and name.
        Dim lists = CType(Host.Member("MCListManager"), Object).GetCustomEntities(Nothing, Nothing)
        Assert.Contains("a1b2c3d4e5|Newsletter", CType(lists, IEnumerable).Cast(Of Object)().Select(Function(r) CStr(r.ListID & "|" & r.ListName)))
    End Sub

    ''' <summary>Imports a campaign's results with every history chosen.</summary>
    Private Function ImportResults(ByVal campaign As String) As List(Of String)
        Host.EnsureTables()
        Return Host.Main(Sub(f) MailChimpHost.Click(f, "mnuImportCampaign"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmImportCampaignResults", Sub(i)
                                             MailChimpHost.Choose(i, "cboMailingLists", "Newsletter")
                                             MailChimpHost.Choose(i, "cboCampaigns", campaign)
                                             ' Every history kind is chosen, so sent, opened and
                                             ' both bounce kinds each yield a history.
                                             For Each c In {"chkHistorySent", "chkHistoryHard", "chkHistorySoft", "chkHistoryOpen"}
                                                 CType(Find(i, c), CheckBox).Checked = True
                                             Next
                                             CType(Find(i, "btnOK"), Button).PerformClick()
                                         End Sub},
            {"frmImportCampaignResultsPB", Sub(p)
                                               ' The progress window's Cancel button turns into
                                               ' Close when the import finishes; clicking it then
                                               ' closes the window.
                                               MailChimpHost.WaitFor(Function() Find(p, "btnCancel").Text = "Close")
                                               CType(Find(p, "btnCancel"), Button).PerformClick()
                                           End Sub}})
    End Function

    Private Function Results() As List(Of String)
        Dim all = CType(Host.Member("MCResultsManager"), Object).GetCustomEntities(Nothing, Nothing)
        ' Rows are joined as campaign, e-mail, sent, hard, soft, open count, then sorted so
        ' comparisons ignore storage order.
        Return CType(all, IEnumerable).Cast(Of Object)().Select(Function(r) String.Format("{0}|{1}|{2}|{3}|{4}|{5}", r.CampaignName, r.Email, r.EmailSent, r.EmailHardBounced, r.EmailSoftBounced, r.EmailOpenedCount)).OrderBy(Function(r) r).ToList()
    End Function

    <Fact>
    Public Sub ImportOfCampaignResultsRecordsResultsAndAHistoryPerActivityOnce()
        Dim opened = ImportResults("Spring News")
        ' Campaign totals as the server reports them: 2 sent, 1 opened, 1 hard and 1 soft bounce.
        Assert.Contains("MessageBoxForm|Current Summary of the Campaign:" & vbCrLf & "E-mail Sent: 2" & vbCrLf & "Opened: 1" & vbCrLf & "Hard Bounced: 1" & vbCrLf & "Soft Bounced: 1", opened)
        Assert.Equal({"Spring News|allison@example.com|False|True|False|0", "Spring News|brian@example.org|True|False|False|0", "Spring News|chris@example.com|True|False|False|2"},
                     Results().Where(Function(r) r.StartsWith("Spring News|") AndAlso Not r.Contains("evan")))
        Dim campaigns = CType(Host.Member("MCCampaignManager"), Object).GetCustomEntities(Nothing, Nothing)
        Assert.Contains("c0ffee0001|Spring News|a1b2c3d4e5", CType(campaigns, IEnumerable).Cast(Of Object)().Select(Function(r) CStr(r.CampaignID & "|" & r.Name & "|" & r.ListID)))
        ' One contact gets a sent and an opened history; the same expectation is checked again
        ' after a second import of the campaign, which must add no more.
        Dim chris = {"E-mail Sent|MailChimp Campaign: Spring News - Status: sent", "E-mail Sent|MailChimp Campaign: Spring News - Status: opened"}
        Assert.Equal(chris, Host.Histories("chris@example.com").Where(Function(h) h.Contains("Spring News")))
        Assert.Equal({"E-mail Not Sent|MailChimp Campaign: Spring News - Status: hard bounce"}, Host.Histories("allison@example.com").Where(Function(h) h.Contains("Spring News")))
        ImportResults("Spring News")
        Assert.Equal(chris, Host.Histories("chris@example.com").Where(Function(h) h.Contains("Spring News")))
    End Sub

    <Fact>
    Public Sub ReimportAddsNoSecondHardBounceHistory()
        ' A campaign on the Newsletter list whose only activity is a hard bounce.
        Dim autumn = Account.AddCampaign(Account.List(MailChimpHost.Newsletter), "Autumn News", True)
        autumn.Activity.Add(New MailChimpService.McActivity With {.Email = "allison@example.com", .Action = "bounce", .Type = "hard"})
        ImportResults("Autumn News")
        ' Imported twice, yet the bounce yields a single history.
        ImportResults("Autumn News")
        Assert.Equal({"E-mail Not Sent|MailChimp Campaign: Autumn News - Status: hard bounce"}, Host.Histories("allison@example.com").Where(Function(h) h.Contains("Autumn News")))
    End Sub

    ''' <summary>Exports through the export window: the list, the group ("" for none), the current contact
    ''' or the lookup, updating existing members or not.</summary>
    Private Function Export(ByVal group As String, ByVal lookup As Boolean, ByVal update As Boolean) As List(Of String)
        Return Host.Main(Sub(f) MailChimpHost.Click(f, "mnuExport"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmExport", Sub(x)
                              MailChimpHost.Choose(x, "cboMailingLists", "Newsletter")
                              MailChimpHost.Choose(x, "cboMailingGroups", group)
                              ' Exports either the current lookup or only the current contact.
                              CType(Find(x, If(lookup, "rbCurrentLookup", "rbCurrentContact")), RadioButton).Checked = True
                              CType(Find(x, "chkUpdate"), CheckBox).Checked = update
                              CType(Find(x, "btnOK"), Button).PerformClick()
                              ' The export runs on a BackgroundWorker; waiting for it keeps Answer
                              ' from closing the window while the export is still running.
                              Dim worker = CType(x.GetType().GetProperty("BackgroundWorker1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(x), ComponentModel.BackgroundWorker)
                              MailChimpHost.WaitFor(Function() Not worker.IsBusy)
                          End Sub},
            {"frmPBExport", Sub(p)
                                MailChimpHost.WaitFor(Function() Find(p, "btnCancel").Text = "Close")
                                CType(Find(p, "btnCancel"), Button).PerformClick()
                            End Sub}})
    End Function

    <Fact>
    Public Sub ExportOfTheLookupSubscribesAndUpdatesTheListOrGroup()
        Dim contacts = Host.App.ActFramework.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact)().Where(Function(c) c.ValidEmailAddress = "chris@example.com" OrElse c.ValidEmailAddress = "brian@example.org").ToList()
        Dim list = Host.App.ActFramework.Contacts.GetContactsByID(Nothing, contacts.Select(Function(c) c.ID).ToArray())
        ' Makes a lookup of exactly two contacts: one already a list member and one that is not.
        Host.App.ApplicationState.SetCurrentContactList(list, Host.App.ActFramework.Lookups.LookupContacts(list))
        ' With updating on, the existing member is updated and the other is subscribed: 1
        ' imported, 1 updated.
        Dim opened = Export("", True, True)
        Assert.Contains("MessageBoxForm|The current lookup was imported successfully into MailChimp!" & vbCrLf & " 1 contact imported" & vbCrLf & " 1 contact updated", opened)
        Dim news = Account.List(MailChimpHost.Newsletter)
        ' The new member is subscribed, and its first-name merge value comes from the FNAME to
        ' FIRSTNAME mapping that Reset sets.
        Assert.Equal("subscribed|Brian", news.Member("brian@example.org").Status & "|" & news.Member("brian@example.org").Merges("FNAME"))
        ' Without updating, members already on the list make the export report errors.
        opened = Export("", True, False)
        Assert.Contains(opened, Function(o) o.StartsWith("MessageBoxForm|Errors occured while importing into MailChimp!"))
        ' Exporting to the Events group puts both contacts in grouping 101's Events group.
        Export("Events", True, True)
        Assert.True(news.Member("chris@example.com").InGroup(101, "Events"))
        Assert.True(news.Member("brian@example.org").InGroup(101, "Events"))
    End Sub

    <Fact>
    Public Sub BatchSubscribeWithAGroupPutsEveryMemberInIt()
        ' Opening the main window with nothing to do makes the add-on load the account's lists
        ' into lstMailingLists.
        Host.Main(Sub(f) Exit Sub)
        Dim list = CType(Host.Member("lstMailingLists"), IEnumerable).Cast(Of Fenmelix.MailChimpConnect.MailingList)().Single(Function(l) l.ID = MailChimpHost.Newsletter)
        Dim members = {"chris@example.com", "brian@example.org"}.Select(Function(m) New Fenmelix.MailChimpConnect.MailingContact(New Dictionary(Of String, Object) From {{"EMAIL", m}})).ToList()
        Dim added, updated, rejected As Integer
        ' The counts come back through ByRef arguments; update is on and the Events group is
        ' passed, so the existing member is updated and the new one added, both into the group.
        Assert.True(list.AddMailingContacts(members, list.Groups.Where(Function(g) g.Name = "Events").ToList(), True, added, updated, rejected))
        Dim news = Account.List(MailChimpHost.Newsletter)
        Assert.Equal("1|1|0|True|True", String.Join("|", added, updated, rejected, news.Member("chris@example.com").InGroup(101, "Events"), news.Member("brian@example.org").InGroup(101, "Events")))
    End Sub

    <Fact>
    Public Sub CustomTablesAreDeletedAndCreatedFromTheMainWindow()
        Host.EnsureTables()
        ' The table window is shown directly; answering yes confirms the deletion.
        Dim tables = CType(Activator.CreateInstance(Host.PluginAssembly.GetType("Fenmelix.MailChimpPlugin.frmCreateTables")), Form)
        Dim opened = MailChimpHost.Answer(Sub() tables.ShowDialog(), New Dictionary(Of String, Action(Of Form)) From {
            {"frmCreateTables", Sub(t) CType(Find(t, "btnDelete"), Button).PerformClick()}}, yes:=True)
        Assert.False(CBool(Host.CallModule(MailChimpHost.PluginType, "CustomTableExists")))
        Dim visible As Boolean
        ' With the tables gone, the create-tables menu item must be visible; clicking it with yes
        ' answers recreates the tables.
        opened = Host.Main(Sub(f)
                               visible = CType(f.GetType().GetProperty("mnuCreateCustomTable", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), MenuItem).Visible
                               MailChimpHost.Click(f, "mnuCreateCustomTable")
                           End Sub, yes:=True)
        Assert.True(visible)
        Assert.Contains("MessageBoxForm|The MailChimp tables have been successfully created. Please restart ACT!", opened)
        Dim fields = CType(Host.Member("MCResultsManager"), Object).GetFieldDescriptors()
        ' The recreated results table has 13 fields.
        Assert.Equal(13, CType(fields, IEnumerable).Cast(Of Object)().Count())
    End Sub

    <Fact>
    Public Sub CreatingTheListsTableWhereItExistsLeavesTheDatabaseUnlocked()
        Host.EnsureTables()
        ' Creating a table that already exists throws; the assertion after it checks that the
        ' database lock is released on that failure.
        Assert.ThrowsAny(Of Exception)(Sub() Host.CallModule("Fenmelix.MailChimpPlugin.CustomTables", "CreateListTable"))
        Assert.True(Host.App.ActFramework.Database.CanILockImmediately)
    End Sub

    <Fact>
    Public Sub FieldMapsHistoryTypesAndPreferencesAreKept()
        ' A fresh folder so the preferences change creates it and the test can remove it
        ' afterwards.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Dim previous = CStr(Host.Member("DataPath"))
        Dim file = Host.DataFile
        Host.Main(Sub(f)
                      MailChimpHost.Click(f, "mnuFieldMapping")
                      MailChimpHost.Click(f, "mnuHistoryTypes")
                      MailChimpHost.Click(f, "mnuPreferences")
                  End Sub, New Dictionary(Of String, Action(Of Form)) From {
            {"frmMapFields", Sub(m)
                                 ' Maps the Last Name merge field to the contact's Last Name and
                                 ' clears the First Name mapping.
                                 MailChimpHost.Choose(m, "cboMailingLists", "Newsletter")
                                 MailChimpHost.Choose(m, "lstMergeFields", "Last Name")
                                 MailChimpHost.Choose(m, "cboActFields", "Last Name")
                                 MailChimpHost.Choose(m, "lstMergeFields", "First Name")
                                 MailChimpHost.Choose(m, "cboActFields", "")
                                 CType(Find(m, "btnOK"), Button).PerformClick()
                             End Sub},
            {"frmHistoryTypes", Sub(h)
                                    ' The chosen names are stored as type numbers: E-mail Sent as
                                    ' 16, Meeting Held as 6, E-mail Not Sent as 17.
                                    MailChimpHost.Choose(h, "cboSent", "E-mail Sent")
                                    MailChimpHost.Choose(h, "cboOpened", "Meeting Held")
                                    MailChimpHost.Choose(h, "cboHard", "E-mail Not Sent")
                                    MailChimpHost.Choose(h, "cboSoft", "E-mail Not Sent")
                                    CType(Find(h, "btnOK"), Button).PerformClick()
                                End Sub},
            {"frmPreferences", Sub(p)
                                   Find(p, "txtDataFolder").Text = folder
                                   CType(Find(p, "btnOK"), Button).PerformClick()
                               End Sub}})
        Try
            ' Expected: LNAME mapped, FNAME empty after clearing, then the Sent, Opened and Hard
            ' type numbers.
            Assert.Equal("TBL_CONTACT.LASTNAME||16|6|17", String.Join("|", file.GetKeyValue(MailChimpHost.Newsletter, "LNAME"), file.GetKeyValue(MailChimpHost.Newsletter, "FNAME"),
                                                                      file.GetKeyValue("HistoryTypes", "Sent"), file.GetKeyValue("HistoryTypes", "Opened"), file.GetKeyValue("HistoryTypes", "Hard")))
            Assert.Equal(folder, Host.Member("DataPath"))
            Assert.True(IO.Directory.Exists(folder))
        Finally
            ' Restores the data path and deletes the folder so later tests sharing the host use
            ' the previous data folder.
            Host.Member("DataPath") = previous
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub FieldMapTakesOnlyMappedKnownFieldsIntoTheMergeValues()
        ' LNAME points to a field the contact table lacks, PHONE to a real one.
        Host.DataFile.SetKeyValue(MailChimpHost.Newsletter, "LNAME", "TBL_CONTACT.NO_SUCH_FIELD")
        Host.DataFile.SetKeyValue(MailChimpHost.Newsletter, "PHONE", "TBL_CONTACT.BUSINESS_PHONE")
        Host.Main(Sub(f) Exit Sub)
        Dim list = CType(Host.Member("lstMailingLists"), IEnumerable).Cast(Of Fenmelix.MailChimpConnect.MailingList)().Single(Function(l) l.ID = MailChimpHost.Newsletter)
        ' LoadFieldMap builds the list's field map from the data file, keeping only mapped fields
        ' that exist, so LNAME drops out and EMAIL, FNAME and PHONE stay.
        Host.CallModule(MailChimpHost.PluginType, "LoadFieldMap", list)
        Assert.Equal({"EMAIL", "FNAME", "PHONE"}, list.FieldMap.Keys.Select(Function(k) k.Tag).OrderBy(Function(t) t))
        Dim chris = Host.App.ActFramework.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact)().First(Function(c) c.ValidEmailAddress = "chris@example.com")
        ' The merge values of one contact, built through that field map.
        Dim merges = New Fenmelix.MailChimpConnect.MailingContact(chris, list).ToDictionary
        Assert.Equal("chris@example.com|Chris|+1 480- 555-0101", String.Join("|", merges("EMAIL"), merges("FNAME"), merges("PHONE")))
    End Sub

    <Fact>
    Public Sub MemberStatusGoesToTheChosenHistoryTypeElseTheEmailOnes()
        Dim news = Account.List(MailChimpHost.Newsletter)
        Dim summer = Account.AddCampaign(news, "Summer News", True)
        summer.Activity.Add(New MailChimpService.McActivity With {.Email = "chris@example.com", .Action = "open"})
        summer.Activity.Add(New MailChimpService.McActivity With {.Email = "allison@example.com", .Action = "bounce", .Type = "soft"})
        Host.Server.Store.Accounts(0) = Account
        ' 6 and 7 are Meeting Held and To-do Done; 999 matches no history type, so both bounce
        ' kinds fall back to E-mail Not Sent.
        For Each kv In {("Sent", "6"), ("Opened", "7"), ("Soft", "999"), ("Hard", "999")}
            Host.DataFile.SetKeyValue("HistoryTypes", kv.Item1, kv.Item2)
        Next
        ImportResults("Summer News")
        Assert.Equal({"Meeting Held|MailChimp Campaign: Summer News - Status: sent", "To-do Done|MailChimp Campaign: Summer News - Status: opened"}, Host.Histories("chris@example.com").Where(Function(h) h.Contains("Summer News")))
        Assert.Equal({"E-mail Not Sent|MailChimp Campaign: Summer News - Status: soft bounce"}, Host.Histories("allison@example.com").Where(Function(h) h.Contains("Summer News")))
    End Sub
End Class
