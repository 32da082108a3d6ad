' 035 MailChimpPluginII on 121 MailChimpConnectII as the launcher joins them (its Plugin written from
' its callers), on the MailChimp service's stand-in (API 2.0 and the Export API): one test a job of
' its menus, then the rules they rest on.
Imports Fenmelix.MailChimpConnectII

''' <summary>
''' Joining the MailChimpII collection gives every test here one shared MailChimpIIHost. The Act
''' session, the MailChimpServer and anything the tests write to the Act database therefore carry
''' over from test to test. xUnit also runs the tests of one collection one after another, and the
''' modal windows and the shared current lookup depend on that.
''' </summary>
<Collection("MailChimpII")>
Public Class MailChimpPluginIITests
    ''' <summary>
    ''' The collection's fixture, handed in by xUnit. xUnit builds a new instance of this class, and
    ''' so runs a new Reset, for each test.
    ''' </summary>
    Private ReadOnly Host As MailChimpIIHost
    ''' <summary>
    ''' Shorthand for finding a control by name anywhere inside a window. The answers below call it
    ''' as Find(window, "name").
    ''' </summary>
    Private Shared ReadOnly Find As Func(Of Control, String, Control) = Function(f, n) ModalWindows.Find(Of Control)(f, n)

    ''' <summary>
    ''' Runs before every test. It reloads the service's accounts from its JSON file and rewrites
    ''' the key, field maps and history types, which undoes what the previous test changed there.
    ''' Contacts, groups and histories in the Act database are not reset, so several assertions
    ''' filter out or tolerate records that other tests left.
    ''' </summary>
    Public Sub New(ByVal host As MailChimpIIHost)
        Me.Host = host
        ' Must come before any test body runs, because the tests below change the store's lists
        ' and the data file freely and rely on this to start clean.
        host.Reset()
    End Sub

    ''' <summary>
    ''' The Newsletter list of the freshly loaded account. Reset replaces the accounts, so this
    ''' returns a new object in each test. Groups, members and segments added to it last only for
    ''' the current test.
    ''' </summary>
    Private ReadOnly Property News As MailChimpService.McList
        Get
            Return Host.Account.List(MailChimpIIHost.Newsletter)
        End Get
    End Property

    <Fact>
    Public Sub MainWindowValidatesTheKeyAndCountsTheLists()
        Dim shown As String = Nothing
        ' Runs inside frmMain only once Answer finds it loaded, that is, once the status strip
        ' shows text, so the status already holds the key check's result. The three values are
        ' joined as "list count|campaign count visible|status" so that one assertion checks them
        ' all.
        Host.Main(Sub(f) shown = Find(f, "lbListCount").Text & "|" & Find(f, "lbCampaignCount").Visible & "|" & CType(Find(f, "StatusStrip1"), StatusStrip).Items(0).Text)
        ' With the valid key, the account loaded from the file yields two lists, and the campaign
        ' count label stays hidden.
        Assert.Equal("2|False|API Key validated by MailChimp Servers.", shown)
        ' Writes the rejected key straight into the add-on's shared Plugin member through
        ' reflection. The next Main reads it when the window checks the account.
        Host.Plugin("ApiKey") = "0123456789abcdef0123456789abcdef-us5"
        Dim opened = Host.Main(Sub(f) shown = Find(f, "lbListCount").Text)
        ' The server refuses the key with error code 104. The window shows this as a message box,
        ' which Answer records as "MessageBoxForm|text" and presses OK on.
        Assert.Contains("MessageBoxForm|Unable to retrieve your MailChimp Lists." & vbCrLf & "104:Invalid MailChimp API Key: 0123456789abcdef0123456789abcdef-us5", opened)
        ' No lists could be retrieved, so the count label falls to zero.
        Assert.Equal("0", shown)
    End Sub

    <Fact>
    Public Sub MainWindowSaysARejectedKeyOrAMissingServerInItsStatus()
        Dim status As String = Nothing
        ' The same rejected key as in the previous test, this time judged by the status strip and
        ' the window's second message.
        Host.Plugin("ApiKey") = "0123456789abcdef0123456789abcdef-us5"
        Dim opened = Host.Main(Sub(f) status = CType(Find(f, "StatusStrip1"), StatusStrip).Items(0).Text)
        Assert.Equal("API Key is invalid.", status)
        Assert.Contains("MessageBoxForm|Your API Key was not recognized by MailChimp Servers. Please make sure your enter a valid API Key under Options>Preferences", opened)
        ' The add-on reads the server address from the MailChimpServerURL value under the
        ' service's settings key. The current value is kept so the Finally block can put it back.
        Dim url = Microsoft.Win32.Registry.GetValue(MailChimpService.MailChimpServer.SettingsKey, "MailChimpServerURL", "")
        ' Nothing is expected to listen on port 1 of the local machine, so the window gets no
        ' answer at all, which is the opposite case to a refused key.
        Microsoft.Win32.Registry.SetValue(MailChimpService.MailChimpServer.SettingsKey, "MailChimpServerURL", "http://localhost:1")
        Try
            ' The valid key is restored so that the only thing wrong is the unreachable server.
            Host.Plugin("ApiKey") = MailChimpIIHost.Key
            Host.Main(Sub(f) status = CType(Find(f, "StatusStrip1"), StatusStrip).Items(0).Text)
        Finally
            ' Put back in Finally so that a failing Main does not leave every later test pointed
            ' at the dead address.
            Microsoft.Win32.Registry.SetValue(MailChimpService.MailChimpServer.SettingsKey, "MailChimpServerURL", url)
        End Try
        ' An unreachable server gives its own status text, different from the rejected-key text.
        Assert.Equal("Unable to connect to MailChimp Servers.", status)
    End Sub
    ''' <summary>Looks the list's subscribers up through the lookup window: the radio and combo of the
    ''' group or segment ("" for all), replacing the lookup, reversed where asked.</summary>
    Private Sub LookupSubscribers(ByVal radio As String, ByVal box As String, ByVal item As String, Optional ByVal reverse As Boolean = False)
        ' The menu click runs inside frmMain's answer. The lookup window it opens is modal, and
        ' Answer's timer keeps ticking inside that nested message loop. It answers the lookup
        ' window, then frmSelectLookup, which appears when OK is pressed.
        Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuLookup"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmLookupSubscribers", Sub(l)
                                         ' Choosing a list starts the window's background workers,
                                         ' which fill the group and segment combos. The next line
                                         ' waits for them before anything is chosen from those
                                         ' boxes.
                                         MailChimpIIHost.Choose(l, "cboMailingLists", "Newsletter")
                                         MailChimpIIHost.WaitWorkers(l)
                                         ' Set to the caller's value in both directions, because
                                         ' Press can only tick a box, never clear one.
                                         CType(Find(l, "chkReverse"), CheckBox).Checked = reverse
                                         MailChimpIIHost.Press(l, radio)
                                         ' An empty box name stands for a target with no combo,
                                         ' such as rbAll.
                                         If box <> "" Then MailChimpIIHost.Choose(l, box, item)
                                         MailChimpIIHost.Press(l, "btnOK")
                                         ' Answer closes any window still visible once this
                                         ' handler returns. The wait keeps the window open until
                                         ' the lookup has run and set DialogResult to OK, for at
                                         ' most 30 seconds.
                                         MailChimpIIHost.WaitFor(Function() l.DialogResult = DialogResult.OK)
                                     End Sub},
            {"frmSelectLookup", Sub(s) MailChimpIIHost.Press(s, "rbReplace", "btnOK")}})
    End Sub

    <Fact>
    Public Sub LookupOfTheSubscribersOfAListGroupOrSegment()
        ' Each call replaces the current lookup, so each assertion sees only that call's contacts,
        ' sorted by CurrentEmails.
        LookupSubscribers("rbAll", "", "")
        Assert.Equal({"allison@example.com", "chris@example.com"}, Host.CurrentEmails().Where(Function(m) m <> "evan@example.net"))
        ' The Events group of grouping 101 is the same interest the saved segment's condition
        ' calls interests-101. Among database contacts it holds one address.
        LookupSubscribers("rbGroup", "cboGroups", "Events")
        Assert.Equal({"allison@example.com"}, Host.CurrentEmails().Where(Function(m) m <> "evan@example.net"))
        ' VIP is the static segment Reset adds with one address, so no filter is needed here.
        LookupSubscribers("rbStaticSegment", "cboStaticSegments", "VIP")
        Assert.Equal({"chris@example.com"}, Host.CurrentEmails())
        ' The saved segment's rule, all of the Events interest, matches the same members as the
        ' Events group above.
        LookupSubscribers("rbSavedSegment", "cboSavedSegments", "Event Goers")
        Assert.Equal({"allison@example.com"}, Host.CurrentEmails().Where(Function(m) m <> "evan@example.net"))
    End Sub

    <Fact>
    Public Sub ReverseLookupOfASavedSegmentLooksUpThatSegmentsSubscribers()
        LookupSubscribers("rbStaticSegment", "cboStaticSegments", "VIP")
        ' Even with reverse ticked, a saved segment is expected to give that segment's own
        ' subscribers, not the rest of the database.
        LookupSubscribers("rbSavedSegment", "cboSavedSegments", "Event Goers", True)
        Assert.Equal({"allison@example.com"}, Host.CurrentEmails().Where(Function(m) m <> "evan@example.net"))
    End Sub

    <Fact>
    Public Sub LookupOfAGroupWhoseNameHoldsAnAmpersand()
        News.Groupings(0).Groups.Add("Shows & Talks")
        News.Member("chris@example.com").Interests(101).Add("Shows & Talks")
        LookupSubscribers("rbGroup", "cboGroups", "Shows & Talks")
        Assert.Equal({"chris@example.com"}, Host.CurrentEmails())
    End Sub

    <Fact>
    Public Sub LookupWindowsWorkersResetItsRadioAndGroupFromTheWindowsThread()
        ' ui is the thread the window's handler runs on, which is the UI thread because Answer
        ' runs handlers through BeginInvoke. threads collects the thread of every change event
        ' fired afterward.
        Dim ui As Integer, threads As New List(Of Integer)
        Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuLookup"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmLookupSubscribers", Sub(l)
                                         ui = Threading.Thread.CurrentThread.ManagedThreadId
                                         ' The handlers are attached only after the initial
                                         ' workers finish. Only changes caused by the steps below,
                                         ' including whatever the workers do after each list
                                         ' switch, are recorded.
                                         MailChimpIIHost.WaitWorkers(l)
                                         AddHandler CType(Find(l, "rbAll"), RadioButton).CheckedChanged, Sub() threads.Add(Threading.Thread.CurrentThread.ManagedThreadId)
                                         AddHandler CType(Find(l, "cboGroups"), ComboBox).SelectedIndexChanged, Sub() threads.Add(Threading.Thread.CurrentThread.ManagedThreadId)
                                         ' Each round presses the group radio and then switches
                                         ' the list, waiting for the workers each time. The
                                         ' workers' work on the radio and the group combo
                                         ' therefore lands while they are in use, and an event
                                         ' raised from a worker thread would add a different id.
                                         For Each list In {"Customers", "Newsletter"}
                                             MailChimpIIHost.Press(l, "rbGroup")
                                             MailChimpIIHost.Choose(l, "cboMailingLists", list)
                                             MailChimpIIHost.WaitWorkers(l)
                                         Next
                                         ' A group is chosen and then all subscribers taken, so
                                         ' the lookup still has to work after those resets.
                                         MailChimpIIHost.Choose(l, "cboGroups", "Events")
                                         MailChimpIIHost.Press(l, "rbAll", "btnOK")
                                         MailChimpIIHost.WaitFor(Function() l.DialogResult = DialogResult.OK)
                                     End Sub},
            {"frmSelectLookup", Sub(s) MailChimpIIHost.Press(s, "rbReplace", "btnOK")}})
        ' Distinct collapses the recorded ids. Equality with {ui} means at least one event fired
        ' and every one of them ran on the window's thread.
        Assert.Equal({ui}, threads.Distinct())
        ' rbAll overrides the group chosen just before it, so the lookup holds all subscribers
        ' found in the database.
        Assert.Equal({"allison@example.com", "chris@example.com"}, Host.CurrentEmails().Where(Function(m) m <> "evan@example.net"))
    End Sub

    <Fact>
    Public Sub LookupOfTheUnsubscribedAndCleanedContacts()
        Dim opened = Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuLookupUnsubscribed"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmLookupUnsubscribed", Sub(l)
                                          MailChimpIIHost.Choose(l, "cboMailingLists", "Newsletter")
                                          ' Press ticks both boxes and then clicks OK, in that
                                          ' order.
                                          MailChimpIIHost.Press(l, "chkUnsubscribed", "chkCleaned", "btnOK")
                                          MailChimpIIHost.WaitFor(Function() l.DialogResult = DialogResult.OK)
                                      End Sub}})
        Assert.Equal({"brian@example.org"}, Host.CurrentEmails())
        ' The other reported address is counted as not found in the closing message. StartsWith
        ' leaves the rest of the text unchecked.
        Assert.Contains(opened, Function(o) o.StartsWith("MessageBoxForm|The lookup has been created. Please note that MailChimp returned a total of 2 e-mails of which 1 was not found"))
    End Sub
    <Fact>
    Public Sub ImportOfSubscribersAddsTheNewOnesAndTheListToAGroup()
        ' yes:=True makes Answer reply Yes to any question the import asks.
        Dim opened = Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuImportList"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmImportSubscriberWizard", Sub(w)
                                              MailChimpIIHost.Choose(w, "cboMailingLists", "Newsletter")
                                              ' Pages in order: the list, Next, all subscribers,
                                              ' Next, then the new-group option whose name is
                                              ' filled in next.
                                              MailChimpIIHost.Press(w, "btnNext", "rbAll", "btnNext", "rbNewGroup")
                                              ' A GUID makes the group name new on every run,
                                              ' because groups from earlier runs and tests stay in
                                              ' the database.
                                              Find(w, "txtNewGroup").Text = "Newsletter " & Guid.NewGuid().ToString("N")
                                              ' chkAddExisting also puts contacts already in the
                                              ' database into the new group. The group then gets
                                              ' all three subscribers, not only the one created.
                                              MailChimpIIHost.Press(w, "btnNext", "chkAddExisting", "btnImport")
                                              MailChimpIIHost.WaitFor(Function() w.DialogResult = DialogResult.OK)
                                          End Sub},
            {"frmImportSubscribersPB", Sub(p) MailChimpIIHost.WaitFor(Function() p.DialogResult = DialogResult.OK)}}, yes:=True)
        ' A list rather than First, so that Single below fails if a second contact with this
        ' address appears.
        Dim evan = Host.App.ActFramework.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact)().Where(Function(c) c.ValidEmailAddress = "evan@example.net").ToList()
        Assert.Equal("Evan", evan.Single().FullName)
        ' The first import creates the contact. If an earlier test already imported it, the wizard
        ' reports that nothing was added instead, so either message is accepted.
        Assert.Contains(opened, Function(o) o.StartsWith("MessageBoxForm|There are 3 contacts in this MailChimp list.") OrElse o.StartsWith("MessageBoxForm|No contact was added"))
        ' Last takes the final group with the prefix, on the expectation that the group this run
        ' just made is listed last.
        Dim group = Host.App.ActFramework.Groups.GetGroups(Nothing).Cast(Of Act.Framework.Groups.Group)().Last(Function(g) g.Name.StartsWith("Newsletter "))
        ' The two existing subscribers plus the imported one, sorted.
        Assert.Equal({"allison@example.com", "chris@example.com", "evan@example.net"}, group.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact)().Select(Function(c) c.ValidEmailAddress).OrderBy(Function(e) e))
    End Sub

    <Fact>
    Public Sub ImportWithNoNewSubscriberTellsSoFromTheWindowsThread()
        Dim ui As Integer, threads As New List(Of Integer)
        Dim opened = Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuImportList"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmImportSubscriberWizard", Sub(w)
                                              ' The command may open the wizard more than once.
                                              ' The handler acts only the first time, while ui is
                                              ' still 0; Answer simply closes any later opening.
                                              If ui <> 0 Then Return
                                              ui = Threading.Thread.CurrentThread.ManagedThreadId
                                              MailChimpIIHost.Choose(w, "cboMailingLists", "Newsletter")
                                              MailChimpIIHost.Press(w, "btnNext", "rbStaticSegment")
                                              MailChimpIIHost.Choose(w, "cboStaticSegments", "VIP")
                                              MailChimpIIHost.Press(w, "btnNext", "rbExistingGroup")
                                              MailChimpIIHost.Choose(w, "cboGroups", "Customers")
                                              MailChimpIIHost.Press(w, "btnNext")
                                              ' Both boxes are cleared so the existing contact is
                                              ' neither added to Customers nor updated. That
                                              ' leaves nothing to import and leads to the message
                                              ' checked below.
                                              CType(Find(w, "chkAddExisting"), CheckBox).Checked = False
                                              CType(Find(w, "chkUpdateExistingContacts"), CheckBox).Checked = False
                                              MailChimpIIHost.Press(w, "btnImport")
                                              ' The import runs on background workers. WaitWorkers
                                              ' pumps messages while it waits, so the closing
                                              ' message box can appear and be answered before the
                                              ' wizard is closed.
                                              MailChimpIIHost.WaitWorkers(w)
                                          End Sub},
            {"MessageBoxForm", Sub(m) threads.Add(Threading.Thread.CurrentThread.ManagedThreadId)}})
        Assert.Contains("MessageBoxForm|We could not find any subscriber in the MailChimp list who was not already in the database.", opened)
        ' The message box's handler records its thread. It must match the wizard's thread, which
        ' shows the message was not raised from a worker.
        Assert.Equal({ui}, threads.Distinct())
    End Sub

    <Fact>
    Public Sub ANewGroupNamePastedOrTypedKeyByKeyIsKeptWhenTheWizardRemembersAList()
        ' The list an earlier import or export left remembered; a segment of a subscriber not yet in
        ' the database.
        Dim remembered = GetType(Fenmelix.MailChimpPluginII.Plugin).Assembly.GetType("Fenmelix.MailChimpPluginII.AppSettings").GetField("WINDOWIMPORTCONTACTS_LISTID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        ' Late binding through CObj reaches the add-on's ApplicationSettings. The setting's name
        ' comes from the private WINDOWIMPORTCONTACTS_LISTID field, and Newsletter is stored under
        ' it in the registry. This is why the handler below never chooses a list.
        CObj(Host.Plugin("ThisAddon")).ApplicationSettings.SetSetting(remembered.GetValue(Nothing), MailChimpIIHost.Newsletter, Fenmelix.ACTExpo.ApplicationSettings.Location.Registry)
        ' GUIDs keep the address and the group name new on every run, because contacts and groups
        ' persist in the database.
        Dim email = "g9-" & Guid.NewGuid().ToString("N") & "@example.com", typed = "G9 Imported " & Guid.NewGuid().ToString("N"), kept As New List(Of String)
        ' The new member exists only in the store. Segment G9 holds just that address, so the
        ' import has exactly one contact to create.
        News.Members.Add(New MailChimpService.McMember With {.Email = email})
        News.Segments.Add(New MailChimpService.McSegment With {.Id = 9, .Name = "G9", .Emails = New List(Of String) From {email}})
        Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuImportList"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmImportSubscriberWizard", Sub(w)
                                              ' Once: the command, registered again at each logon of the
                                              ' shared launcher, may open it again.
                                              If kept.Count > 0 Then Return
                                              MailChimpIIHost.Press(w, "btnNext", "rbStaticSegment")
                                              MailChimpIIHost.Choose(w, "cboStaticSegments", "G9")
                                              MailChimpIIHost.Press(w, "btnNext")
                                              ' txtNewGroup is the new-group name box and
                                              ' cboGroups the existing-group combo on the page
                                              ' just reached.
                                              Dim name = Find(w, "txtNewGroup"), groups = CType(Find(w, "cboGroups"), ComboBox)
                                              ' One assignment of the whole text works like a
                                              ' paste. The value is then read back and recorded.
                                              name.Text = "Pasted at once"
                                              kept.Add(name.Text)
                                              ' An existing group is selected between the pasted
                                              ' and the typed entries, so the name box must cope
                                              ' with the switch to an existing group and back.
                                              groups.SelectedIndex = 0
                                              ' Each appended character is a separate Text
                                              ' assignment, so TextChanged fires once per key, as
                                              ' it would while typing.
                                              For Each key In typed
                                                  name.Text &= key
                                              Next
                                              kept.Add(name.Text)
                                              ' Next leads to the last page, where chkAddExisting
                                              ' is ticked and the import started under the typed
                                              ' group name.
                                              MailChimpIIHost.Press(w, "btnNext", "chkAddExisting", "btnImport")
                                              MailChimpIIHost.WaitFor(Function() w.DialogResult = DialogResult.OK)
                                          End Sub},
            {"frmImportSubscribersPB", Sub(p) MailChimpIIHost.WaitFor(Function() p.DialogResult = DialogResult.OK)}}, yes:=True)
        ' The pasted text reads back unchanged. After the group switch and the typed keys, the box
        ' holds exactly the typed name, with nothing of the pasted text before it.
        Assert.Equal({"Pasted at once", typed}, kept)
        ' Single on the typed name checks that the group was created under that name, and only
        ' once.
        Dim group = Host.App.ActFramework.Groups.GetGroups(Nothing).Cast(Of Act.Framework.Groups.Group)().Single(Function(g) g.Name = typed)
        Assert.Equal({email}, group.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact)().Select(Function(c) c.ValidEmailAddress))
    End Sub

    ''' <summary>Imports a campaign's results with every history chosen.</summary>
    Private Function ImportResults(ByVal campaign As String) As List(Of String)
        ' The options window needs no wait here. The progress window that opens on OK is held
        ' until its own DialogResult is OK, and only afterward does Answer close the options
        ' window.
        Return Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuImportCampaign"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmImportCampaignResults", Sub(i)
                                             MailChimpIIHost.Choose(i, "cboMailingLists", "Newsletter")
                                             MailChimpIIHost.Choose(i, "cboCampaigns", campaign)
                                             ' All four history boxes are ticked, so sent, hard
                                             ' bounce, soft bounce and open histories are written
                                             ' with the types Reset mapped.
                                             MailChimpIIHost.Press(i, "chkHistorySent", "chkHistoryHard", "chkHistorySoft", "chkHistoryOpen", "btnOK")
                                         End Sub},
            {"frmImportCampaignResultsPB", Sub(p) MailChimpIIHost.WaitFor(Function() p.DialogResult = DialogResult.OK)}})
    End Function

    Private Function Results() As List(Of String)
        ' The add-on's result manager, read from its shared Plugin member.
        Dim manager = CType(Host.Plugin("MCResultManager"), MCResultEntityManager)
        Return manager.Manager.GetCustomEntities(Nothing, Nothing).Select(Function(r)
                                                                              ' The manager is assigned on each entity before its
                                                                              ' typed properties are read, just as the
                                                                              ' managed-campaign test does for a list entity it
                                                                              ' creates.
                                                                              r.Manager = manager
                                                                              Return String.Join("|", r.CampaignName, r.EMail, r.EMailSent, r.EmailHardBounced, r.EmailOpenedCount, r.ClickCount)
                                                                          End Function).Where(Function(r) Not r.Contains("evan")).OrderBy(Function(r) r).ToList()
    End Function

    <Fact>
    Public Sub ImportOfCampaignResultsRecordsResultsActivitiesAndHistoriesOnce()
        Dim winter = Host.Account.AddCampaign(News, "Winter News", True)
        winter.Recipients.Add("brian@example.org")
        winter.Activity.AddRange(Host.Account.Campaign("c0ffee0001").Activity)
        Dim opened = ImportResults("Winter News")
        ' The summary box counts those activities: two sent, two opened, one hard bounce and one
        ' soft bounce.
        Assert.Contains("MessageBoxForm|Current Summary of the Campaign:" & vbCrLf & "E-mail Sent: 2" & vbCrLf & "Opened: 2" & vbCrLf & "Hard Bounced: 1" & vbCrLf & "Soft Bounced: 1", opened)
        Assert.Equal({"Winter News|allison@example.com|False|True|0|0", "Winter News|brian@example.org|True|False|0|0", "Winter News|chris@example.com|True|False|2|1"}, Results().Where(Function(r) r.StartsWith("Winter")))
        ' History names follow the types Reset mapped: Sent to 16 (E-mail Sent), Opened to 7
        ' (To-do Done) and Hard to 17 (E-mail Not Sent).
        Dim chris = {"E-mail Sent|MailChimp Campaign: Winter News - Status: sent", "To-do Done|MailChimp Campaign: Winter News - Status: opened"}
        Assert.Equal(chris, Host.Histories("chris@example.com").Where(Function(h) h.Contains("Winter")))
        Assert.Equal({"E-mail Not Sent|MailChimp Campaign: Winter News - Status: hard bounce"}, Host.Histories("allison@example.com").Where(Function(h) h.Contains("Winter")))
        ' The same campaign is imported a second time; this must not add histories again.
        ImportResults("Winter News")
        Assert.Equal(chris.Length + 1, Host.Histories("chris@example.com").Concat(Host.Histories("allison@example.com")).Where(Function(h) h.Contains("Winter")).Count())
        Dim activities = CType(Host.Plugin("MCActivityManager"), MCActivityEntityManager)
        ' Activities are matched to the campaign through the descriptor of the CampaignIdField,
        ' which reads each row's campaign id.
        Dim campaignId = activities.GetFieldDescriptor(MCActivityEntityManager.CampaignIdField)
        ' Five activity rows are expected for this campaign's id after both imports.
        Assert.Equal(5, activities.Manager.GetCustomEntities(Nothing, Nothing).Where(Function(a) CStr(campaignId.GetValue(a)) = winter.Id).Count())
    End Sub
    <Fact>
    Public Sub ExportOfTheLookupSubscribesAndUpdatesTheListAndGroup()
        Host.Lookup("chris@example.com", "brian@example.org")
        Dim opened = Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuExport"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmExportWizard", Sub(x)
                                    MailChimpIIHost.Choose(x, "cboMailingLists", "Newsletter")
                                    ' Pages in order: the list, Next, current lookup, Next, then
                                    ' the group option whose group is chosen next. rbUpdate later
                                    ' tells the export to update existing members.
                                    MailChimpIIHost.Press(x, "btnNext", "rbCurrentLookup", "btnNext", "chkMailingGroup")
                                    MailChimpIIHost.Choose(x, "cboMailingGroups", "Events")
                                    MailChimpIIHost.Press(x, "btnNext", "rbUpdate", "btnExport")
                                    MailChimpIIHost.WaitFor(Function() x.DialogResult = DialogResult.OK)
                                End Sub},
            {"frmPBExport", Sub(p)
                                ' The progress window's Cancel button turns into Close when the
                                ' export ends. Pressing it only then closes the window normally.
                                MailChimpIIHost.WaitFor(Function() Find(p, "btnCancel").Text = "Close")
                                MailChimpIIHost.Press(p, "btnCancel")
                            End Sub}})
        Assert.Contains("MessageBoxForm|The current lookup was exported successfully to MailChimp!" & vbCrLf & " 1 contact created" & vbCrLf & " 1 contact updated.", opened)
        ' The field map Reset wrote sends the first name as FNAME.
        Assert.Equal("subscribed|Brian", News.Member("brian@example.org").Status & "|" & News.Member("brian@example.org").Merges("FNAME"))
        ' Both exported contacts are now in the Events group of grouping 101.
        Assert.True(News.Member("chris@example.com").InGroup(101, "Events") AndAlso News.Member("brian@example.org").InGroup(101, "Events"))
    End Sub

    <Fact>
    Public Sub ExportOfAContactAndGroupWhoseNamesHoldQuotesKeepsTheNames()
        Dim brian = Host.App.ActFramework.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact)().First(Function(c) c.ValidEmailAddress = "brian@example.org")
        ' The quotes go into the Act contact itself, which Reset does not restore, hence the
        ' Finally block.
        brian.Fields("TBL_CONTACT.FIRSTNAME", True) = "Brian ""Bri"""
        brian.Update()
        ' The quoted group name exists only in the store and disappears at the next Reset.
        News.Groupings(0).Groups.Add("Talks ""Live""")
        Try
            Host.Lookup("brian@example.org")
            Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuExport"), New Dictionary(Of String, Action(Of Form)) From {
                {"frmExportWizard", Sub(x)
                                        MailChimpIIHost.Choose(x, "cboMailingLists", "Newsletter")
                                        MailChimpIIHost.Press(x, "btnNext", "rbCurrentLookup", "btnNext", "chkMailingGroup")
                                        MailChimpIIHost.Choose(x, "cboMailingGroups", "Talks ""Live""")
                                        MailChimpIIHost.Press(x, "btnNext", "rbUpdate", "btnExport")
                                        MailChimpIIHost.WaitFor(Function() x.DialogResult = DialogResult.OK)
                                    End Sub},
                {"frmPBExport", Sub(p)
                                    MailChimpIIHost.WaitFor(Function() Find(p, "btnCancel").Text = "Close")
                                    MailChimpIIHost.Press(p, "btnCancel")
                                End Sub}})
            ' The quotes must arrive unchanged in FNAME and in the group membership.
            Assert.Equal("subscribed|Brian ""Bri""", News.Member("brian@example.org").Status & "|" & News.Member("brian@example.org").Merges("FNAME"))
            Assert.True(News.Member("brian@example.org").InGroup(101, "Talks ""Live"""))
        Finally
            ' The first name is restored so that later tests, which expect FNAME to be "Brian",
            ' still pass.
            brian.Fields("TBL_CONTACT.FIRSTNAME", True) = "Brian"
            brian.Update()
        End Try
    End Sub

    <Fact>
    Public Sub ExportAfterAListWithoutFieldMapStillReportsAndCloses()
        Host.Lookup("chris@example.com")
        Dim opened = Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuExport"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmExportWizard", Sub(x)
                                    ' Customers has no field map section, since Reset writes only
                                    ' Newsletter's. Next on it shows the invalid-map message, and
                                    ' the wizard is expected to stay on its first page.
                                    MailChimpIIHost.Choose(x, "cboMailingLists", "Customers")
                                    MailChimpIIHost.Press(x, "btnNext")
                                    ' Newsletter is mapped, so the export can go on. The extra
                                    ' Next after the lookup page leaves the group option unticked.
                                    MailChimpIIHost.Choose(x, "cboMailingLists", "Newsletter")
                                    MailChimpIIHost.Press(x, "btnNext", "rbCurrentLookup", "btnNext", "btnNext", "rbUpdate", "btnExport")
                                    MailChimpIIHost.WaitFor(Function() x.DialogResult = DialogResult.OK)
                                End Sub},
            {"frmPBExport", Sub(p)
                                MailChimpIIHost.WaitFor(Function() Find(p, "btnCancel").Text = "Close")
                                MailChimpIIHost.Press(p, "btnCancel")
                            End Sub}})
        Assert.Contains(opened, Function(o) o.StartsWith("MessageBoxForm|Please check your field map under Options>Field Maps. It is not valid."))
        Assert.Contains("MessageBoxForm|The current lookup was exported successfully to MailChimp!" & vbCrLf & " 0 contact created" & vbCrLf & " 1 contact updated.", opened)
    End Sub

    <Fact>
    Public Sub UpdateOfUnsubscribedAndCleanedFlagsGoesThroughTheDatabase()
        ' Both flags are mapped to the Customer field of TBL_CONTACT.
        Host.DataFile.SetKeyValue(MailChimpIIHost.Newsletter, "UnsubscribedYN", "TBL_CONTACT.CUSTOMER")
        Host.DataFile.SetKeyValue(MailChimpIIHost.Newsletter, "CleanedYN", "TBL_CONTACT.CUSTOMER")
        Dim opened = Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuUpdateUnsubscribedCleaned"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmUpdateUnsubscribedCleaned", Sub(u)
                                                 MailChimpIIHost.Choose(u, "cboMailingLists", "Newsletter")
                                                 MailChimpIIHost.Press(u, "btnOK")
                                             End Sub}})
        ' The flags are contact fields (TBL_CONTACT), which the code updates by SQL: that can't connect here.
        Assert.Contains("MessageBoxForm|0 new contacts were flagged as unsubscribed." & vbCrLf & "0 new contacts were flagged as cleaned.", opened)
    End Sub

    <Fact>
    Public Sub UpdateOfUnsubscribedFlagsReportsAFailedFetch()
        Host.DataFile.SetKeyValue(MailChimpIIHost.Newsletter, "UnsubscribedYN", "TBL_CONTACT.CUSTOMER")
        Dim opened = Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuUpdateUnsubscribedCleaned"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmUpdateUnsubscribedCleaned", Sub(u)
                                                 MailChimpIIHost.Choose(u, "cboMailingLists", "Newsletter")
                                                 ' The list is removed from the store after it is
                                                 ' chosen but before OK, so fetching its unsubscribed
                                                 ' members fails. Reset brings it back for the next
                                                 ' test.
                                                 Host.Account.Lists.Remove(News)
                                                 MailChimpIIHost.Press(u, "btnOK")
                                             End Sub}})
        ' Only the prefix is checked; the rest is the error's own text.
        Assert.Contains(opened, Function(o) o.StartsWith("MessageBoxForm|Flagging unsubscribed contacts failed: "))
    End Sub

    ''' <summary>Unsubscribes or deletes the current contact or lookup from Newsletter.</summary>
    Private Function Remove(ByVal menu As String, ByVal radio As String) As List(Of String)
        ' yes:=True confirms the removal question that precedes the change.
        Return Host.Main(Sub(f) MailChimpIIHost.Click(f, menu), New Dictionary(Of String, Action(Of Form)) From {
            {"frmDeleteUnsubscribe", Sub(d)
                                         ' The window fills its list combo asynchronously, so
                                         ' items are waited for before one is chosen.
                                         MailChimpIIHost.WaitFor(Function() CType(Find(d, "cboMailingLists"), ComboBox).Items.Count > 0)
                                         MailChimpIIHost.Choose(d, "cboMailingLists", "Newsletter")
                                         MailChimpIIHost.Press(d, radio, "btnOK")
                                         ' Held open until the removal has run, for the same
                                         ' reason as in the other answers.
                                         MailChimpIIHost.WaitFor(Function() d.DialogResult = DialogResult.OK)
                                     End Sub}}, yes:=True)
    End Function

    <Fact>
    Public Sub UnsubscribeTheContactOrDeleteTheLookupsSubscribers()
        Host.Lookup("allison@example.com", "chris@example.com")
        Host.App.ApplicationState.CurrentContact = Host.App.ApplicationState.CurrentContactList.Cast(Of Act.Framework.Contacts.Contact)().First(Function(c) c.ValidEmailAddress = "allison@example.com")
        ' The current-contact option touches only that one subscriber, who stays a member with
        ' status unsubscribed.
        Assert.Contains("MessageBoxForm|1 subscriber was successfully unsubscribed.", Remove("mnuUnsubscribeMembers", "rbCurrentContact"))
        Assert.Equal("unsubscribed", News.Member("allison@example.com").Status)
        ' The current-lookup option deletes both, the already unsubscribed one included, so
        ' neither remains a member.
        Assert.Contains("MessageBoxForm|2 subscribers were successfully deleted.", Remove("mnuDeleteMembers", "rbCurrentLookup"))
        Assert.Null(News.Member("allison@example.com"))
        Assert.Null(News.Member("chris@example.com"))
    End Sub
    <Fact>
    Public Sub FieldMapsHistoryTypesAndPreferencesAreKept()
        ' A new temporary folder to use as the data path; it is deleted in Finally.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        ' The old path is kept so it can be restored afterward.
        Dim previous = CStr(Host.Plugin("DataPath"))
        ' The data file as it stands before Preferences changes the folder. The assertions below
        ' read this object.
        Dim file = Host.DataFile
        ' The three clicks run in turn inside frmMain's answer. Each opens a modal window that
        ' Answer answers before the click returns.
        Host.Main(Sub(f)
                      MailChimpIIHost.Click(f, "mnuFieldMapping")
                      MailChimpIIHost.Click(f, "mnuHistoryTypes")
                      MailChimpIIHost.Click(f, "mnuPreferences")
                  End Sub, New Dictionary(Of String, Action(Of Form)) From {
            {"frmMapFields", Sub(m)
                                 MailChimpIIHost.Choose(m, "cboMailingLists", "Newsletter")
                                 ' The Last Name merge field is matched to Act's Last Name field,
                                 ' and Customer becomes the unsubscribed flag.
                                 MailChimpIIHost.Choose(m, "lstMergeFields", "Last Name")
                                 MailChimpIIHost.Choose(m, "cboActFields", "Last Name")
                                 MailChimpIIHost.Choose(m, "cboUnsubscribed", "Customer")
                                 MailChimpIIHost.Press(m, "btnOK")
                             End Sub},
            {"frmHistoryTypes", Sub(h)
                                    MailChimpIIHost.Choose(h, "cboSent", "E-mail Sent")
                                    ' Opened changes from the type Reset mapped, while Sent, Hard
                                    ' and Soft keep their values.
                                    MailChimpIIHost.Choose(h, "cboOpened", "Meeting Held")
                                    MailChimpIIHost.Choose(h, "cboHard", "E-mail Not Sent")
                                    MailChimpIIHost.Choose(h, "cboSoft", "E-mail Not Sent")
                                    MailChimpIIHost.Press(h, "btnOK")
                                End Sub},
            {"frmPreferences", Sub(p)
                                   ' The folder is created before it is entered, so the window is
                                   ' given a path that exists.
                                   IO.Directory.CreateDirectory(folder)
                                   Find(p, "txtDataFolder").Text = folder
                                   MailChimpIIHost.Press(p, "btnOK")
                               End Sub}})
        Try
            ' Expected: LNAME newly mapped, FNAME untouched, UnsubscribedYN set to Customer, Sent
            ' still 16, Opened now 6 after Meeting Held was chosen, and Hard still 17.
            Assert.Equal("TBL_CONTACT.LASTNAME|TBL_CONTACT.FIRSTNAME|TBL_CONTACT.CUSTOMER|16|6|17", String.Join("|", file.GetKeyValue(MailChimpIIHost.Newsletter, "LNAME"), file.GetKeyValue(MailChimpIIHost.Newsletter, "FNAME"),
                                                              file.GetKeyValue(MailChimpIIHost.Newsletter, "UnsubscribedYN"), file.GetKeyValue("HistoryTypes", "Sent"), file.GetKeyValue("HistoryTypes", "Opened"), file.GetKeyValue("HistoryTypes", "Hard")))
            ' The Plugin's DataPath now points to the new folder.
            Assert.Equal(folder, Host.Plugin("DataPath"))
            ' The API key in the global file is unaffected.
            Assert.Equal(MailChimpIIHost.Key, Host.GlobalFile.GetKeyValue("General", "ApiKey"))
        Finally
            ' DataPath is restored and the private InitializeDataFiles called, so the data files
            ' are reloaded from the original folder and later tests do not use files in the folder
            ' about to be deleted.
            Host.Plugin("DataPath") = previous
            GetType(Fenmelix.MailChimpPluginII.Plugin).GetMethod("InitializeDataFiles", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub AUserWithoutTheExportRightIsRefused()
        ' Press ticks chkAdminExport, which limits export to admin users. Reset sets
        ' AdminRequiredExport back to 0 before the next test.
        Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuPreferences"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmPreferences", Sub(p) MailChimpIIHost.Press(p, "chkAdminExport", "btnOK")}})
        Dim database = IO.Path.Combine(HostFixture.Folder, "ActDemo.pad")
        ' Logs on to the same demo database as a user without admin rights.
        Host.App.LogOff()
        Host.App.LogOn(database, "Allison Mikola", "secret")
        Try
            ' Each of the three clicked menus is restricted.
            Dim opened = Host.Main(Sub(f)
                                       MailChimpIIHost.Click(f, "mnuExport")
                                       MailChimpIIHost.Click(f, "mnuCompare")
                                       MailChimpIIHost.Click(f, "mnuNewCampaign")
                                   End Sub)
            Const refused = "MessageBoxForm|This feature is restricted to admin users. See you database administrator for more details."
            ' Distinct merges the three refusals into one entry. The trial window comes first,
            ' continued by its Try button, and then the main window.
            Assert.Equal({"FormTrial", "frmMain", refused}, opened.Distinct())
        Finally
            ' Logs back on as the user the other tests run as, even when an assertion fails.
            Host.App.LogOff()
            Host.App.LogOn(database, "Chris Huffman", "")
        End Try
    End Sub
    <Fact>
    Public Sub StaticSegmentIsMadeAndFilledFromTheLookup()
        Host.Lookup("chris@example.com", "brian@example.org")
        Dim opened = Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuManageSegments"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmSegments", Sub(s)
                                ' The segment window loads its lists asynchronously.
                                MailChimpIIHost.WaitFor(Function() CType(Find(s, "cboLists"), ComboBox).Items.Count > 0)
                                MailChimpIIHost.Choose(s, "cboLists", "Newsletter")
                                ' New opens frmNewSegmentName, which is answered with the name the
                                ' grid row is searched for next.
                                MailChimpIIHost.Press(s, "btnNew")
                                Dim grid = CType(Find(s, "grid"), DataGridView)
                                grid.ClearSelection()
                                ' Only the row whose bound Name is the new segment is selected.
                                ' Single fails if that row is missing or repeated.
                                grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(CType(r.DataBoundItem, DataRowView)("Name")) = "From Lookup").Selected = True
                                ' mnuReplaceMembers is a non-public ToolStripMenuItem property of
                                ' the window, reached by reflection.
                                Dim item = CType(s.GetType().GetProperty("mnuReplaceMembers", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(s), ToolStripMenuItem)
                                item.PerformClick()
                            End Sub},
            {"frmNewSegmentName", Sub(n)
                                      Find(n, "txtName").Text = "From Lookup"
                                      MailChimpIIHost.Press(n, "btnOK")
                                  End Sub},
            {"frmUpdateSegment", Sub(u)
                                     ' The segment's members are replaced with the current lookup,
                                     ' and the window stays open until that is done.
                                     MailChimpIIHost.Press(u, "rbLookup", "btnOK")
                                     MailChimpIIHost.WaitFor(Function() u.DialogResult = DialogResult.OK)
                                 End Sub}}, yes:=True)
        Assert.Contains("MessageBoxForm|The segment was successfully replaced. It now contains 2 subscribers.", opened)
        Dim segment = News.Segments.Single(Function(x) x.Name = "From Lookup")
        Assert.Equal({"brian@example.org", "chris@example.com"}, segment.Emails.OrderBy(Function(m) m))
        Assert.Equal("subscribed", News.Member("brian@example.org").Status)
    End Sub
    ''' <summary>Runs the new-campaign wizard on Newsletter from Spring News: the name, the target (its radio,
    ''' and combo item where it has one), the action; then Send a Test where asked, and Go.</summary>
    Private Function NewCampaign(ByVal name As String, ByVal target As String, ByVal box As String, ByVal item As String, ByVal action As String, ByVal test As Boolean) As List(Of String)
        Return Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuNewCampaign"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmNewCampaignWizard", Sub(w)
                                         Dim tabs = CType(Find(w, "TabControl1"), TabControl)
                                         ' The wizard loads its lists asynchronously.
                                         MailChimpIIHost.WaitFor(Function() CType(Find(w, "cboLists"), ComboBox).Items.Count > 0)
                                         MailChimpIIHost.Choose(w, "cboLists", "Newsletter")
                                         MailChimpIIHost.Press(w, "btnNext")
                                         ' Next moves the wizard to tab P1. The campaign combo is
                                         ' used only once that tab is showing.
                                         MailChimpIIHost.WaitFor(Function() tabs.SelectedTab.Name = "P1")
                                         MailChimpIIHost.Choose(w, "cboCampaigns", "Spring News")
                                         Find(w, "txtName").Text = name
                                         ' Next, then the target radio on the following page.
                                         MailChimpIIHost.Press(w, "btnNext", target)
                                         If box <> "" Then MailChimpIIHost.Choose(w, box, item)
                                         ' Next, the action radio (send now, schedule or save),
                                         ' and Next again to the final page.
                                         MailChimpIIHost.Press(w, "btnNext", action, "btnNext")
                                         If test Then MailChimpIIHost.Press(w, "btnSendTest")
                                         MailChimpIIHost.Press(w, "btnGo")
                                         ' Go runs on background workers. Waiting for them keeps
                                         ' the wizard open while its messages appear and are
                                         ' answered.
                                         MailChimpIIHost.WaitWorkers(w)
                                     End Sub},
            {"frmSendATest", Sub(t)
                                 Find(t, "txtEmails").Text = "test@example.com"
                                 MailChimpIIHost.Press(t, "btnOK")
                             End Sub}}, yes:=True)
    End Function

    <Fact>
    Public Sub NewCampaignToAStaticSegmentIsTestedAndSent()
        Dim opened = NewCampaign("Summer News", "rbStaticSegment", "cboStaticSegments", "VIP", "rbSendNow", True)
        Assert.Contains("MessageBoxForm|The test has been sent.", opened)
        Assert.Contains("MessageBoxForm|The campaign was successfully queued for sending on MailChimp Servers!", opened)
        Dim summer = Host.Account.Campaigns.Single(Function(c) c.Title = "Summer News")
        ' Checked as "status|recipients|tests".
        Assert.Equal("sent|chris@example.com|test@example.com", summer.Status & "|" & String.Join(",", summer.Recipients) & "|" & String.Join(",", summer.Tests))
    End Sub

    <Fact>
    Public Sub NewCampaignToTheLookupIsScheduledForItsOwnSegment()
        Host.Lookup("chris@example.com", "allison@example.com")
        ' The current lookup has no combo, hence the empty box and item.
        Dim opened = NewCampaign("Lookup News", "rbCurrentLookup", "", "", "rbSchedule", False)
        Assert.Contains("MessageBoxForm|The new campaign has been scheduled successfully!", opened)
        Dim campaign = Host.Account.Campaigns.Single(Function(c) c.Title = "Lookup News")
        ' The campaign targets a segment through its options: the first condition's value is that
        ' segment's id.
        Dim segment = News.Segments.Single(Function(x) x.Id = CInt(campaign.SegmentOptions("conditions")(0)("value")))
        ' Scheduled status, and the new segment holds both lookup addresses.
        Assert.Equal("schedule|allison@example.com,chris@example.com", campaign.Status & "|" & String.Join(",", segment.Emails.OrderBy(Function(m) m)))
        ' The segment's name starts with the campaign name followed by " @".
        Assert.StartsWith("Lookup News @", segment.Name)
    End Sub
    <Fact>
    Public Sub NewCampaignToAllIsSavedAndToAGroupSavedSegmentOrHostGroupSentToItsMembers()
        ' Each tuple holds the title prefix, target radio, combo, item, action radio and expected
        ' "status|recipients". A saved campaign has no recipients, so its expected text ends at
        ' the bar. The Events group and the saved segment reach the same two list members. The Act
        ' group Customers yields one address.
        For Each t In {("All", "rbAll", "", "", "rbSave", "save|"), ("Group", "rbMailingGroup", "cboMailingGroups", "Events", "rbSendNow", "sent|allison@example.com,evan@example.net"),
                       ("Saved", "rbSavedSegment", "cboSavedSegments", "Event Goers", "rbSendNow", "sent|allison@example.com,evan@example.net"), ("Host", "rbActGroup", "cboActGroups", "Customers", "rbSendNow", "sent|chris@example.com")}
            Dim opened = NewCampaign(t.Item1 & " News", t.Item2, t.Item3, t.Item4, t.Item5, False)
            ' The expected message depends on whether the action saves or sends.
            Assert.Contains(If(t.Item5 = "rbSave", "MessageBoxForm|The new campaign has been saved successfully!", "MessageBoxForm|The campaign was successfully queued for sending on MailChimp Servers!"), opened)
            Dim campaign = Host.Account.Campaigns.Single(Function(c) c.Title = t.Item1 & " News")
            ' Recipients are sorted so the tuple's order can be fixed.
            Assert.Equal(t.Item6, campaign.Status & "|" & String.Join(",", campaign.Recipients.OrderBy(Function(m) m)))
        Next
    End Sub
    <Fact>
    Public Sub ManagedCampaignsAreRetargetedRenamedAndTheirRecipientsLookedUp()
        ' Spring News results are imported first, which gives the lookup of its openers below data
        ' to find.
        ImportResults("Spring News")
        ' A row for Newsletter is written to the add-on's lists table. Manager is set on the new
        ' entity before its fields are assigned.
        Dim lists = CType(Host.Plugin("MCListManager"), MCListEntityManager)
        Dim record = lists.Manager.CreateCustomEntity()
        record.Manager = lists
        record.ListId = MailChimpIIHost.Newsletter : record.Name = "Newsletter"
        record.Update()
        ' An unsent campaign that the window can retarget and rename.
        Dim autumn = Host.Account.AddCampaign(News, "Autumn News", False)
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim opened = Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuManageCampaigns"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmCampaigns", Sub(c)
                                 MailChimpIIHost.Choose(c, "cboLists", "Newsletter")
                                 Dim grid = CType(Find(c, "grid"), DataGridView)
                                 grid.ClearSelection()
                                 ' The Autumn News row is found through its bound CampaignName and
                                 ' selected alone.
                                 grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(CType(r.DataBoundItem, DataRowView)("CampaignName")) = "Autumn News").Selected = True
                                 ' Sent To and Rename are clicked in turn. Each opens a modal
                                 ' window that is answered below before the next click.
                                 For Each item In {"mnuSentTo", "mnuRename"}
                                     CType(c.GetType().GetProperty(item, flags).GetValue(c), ToolStripMenuItem).PerformClick()
                                 Next
                                 ' btnLookup opens the campaign lookup window answered below.
                                 MailChimpIIHost.Press(c, "btnLookup")
                             End Sub},
            {"frmChangeSentTo", Sub(s)
                                    MailChimpIIHost.Choose(s, "cboMailingGroups", "Events")
                                    MailChimpIIHost.Press(s, "btnOK")
                                End Sub},
            {"frmRenameCampaign", Sub(r)
                                      Find(r, "txtName").Text = "Fall News"
                                      MailChimpIIHost.Press(r, "btnOK")
                                  End Sub},
            {"frmLookupSpecificCampaign", Sub(l)
                                              MailChimpIIHost.Choose(l, "cboMailingLists", "Newsletter")
                                              MailChimpIIHost.Choose(l, "cboCampaigns", "Spring News")
                                              ' rbOpen looks up the contacts who opened Spring
                                              ' News.
                                              MailChimpIIHost.Press(l, "rbOpen", "btnOK")
                                          End Sub},
            {"frmSelectLookup", Sub(s) MailChimpIIHost.Press(s, "rbReplace", "btnOK")}})
        Assert.Contains("MessageBoxForm|The target of the campaign has been modified successfully.", opened)
        Dim condition = autumn.SegmentOptions("conditions")(0)
        ' Retargeting to Events writes the condition "interests-101 all Events", and the rename
        ' gives the new title.
        Assert.Equal("Fall News|interests-101 all Events", autumn.Title & "|" & CStr(condition("field")) & " " & CStr(condition("op")) & " " & CStr(condition("value")))
        Assert.Equal({"chris@example.com"}, Host.CurrentEmails())
    End Sub
    <Fact>
    Public Sub CampaignRetargetedToTheLookupSubscribesItsNewContactsThenCloses()
        Dim winter = Host.Account.AddCampaign(News, "Winter Lookup", False)
        Host.Lookup("chris@example.com", "brian@example.org")
        Dim opened = Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuManageCampaigns"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmCampaigns", Sub(c)
                                 MailChimpIIHost.Choose(c, "cboLists", "Newsletter")
                                 Dim grid = CType(Find(c, "grid"), DataGridView)
                                 grid.ClearSelection()
                                 grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(CType(r.DataBoundItem, DataRowView)("CampaignName")) = "Winter Lookup").Selected = True
                                 CType(c.GetType().GetProperty("mnuSentTo", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(c), ToolStripMenuItem).PerformClick()
                             End Sub},
            {"frmChangeSentTo", Sub(s)
                                    ' Retarget to the current lookup; the wait holds the window
                                    ' open until the change is done.
                                    MailChimpIIHost.Press(s, "rbCurrentLookup", "btnOK")
                                    MailChimpIIHost.WaitFor(Function() s.DialogResult = DialogResult.OK)
                                End Sub}}, yes:=True)
        Assert.Contains("MessageBoxForm|Exporting the current lookup to MailChimp will add 1 subscriber to your list. Do you want to continue?", opened)
        Assert.Contains("MessageBoxForm|The target of the campaign has been modified successfully.", opened)
        ' The segment is found by the id in the campaign's first condition, as in the
        ' scheduled-lookup test.
        Dim segment = News.Segments.Single(Function(x) x.Id = CInt(winter.SegmentOptions("conditions")(0)("value")))
        Assert.Equal({"brian@example.org", "chris@example.com"}, segment.Emails.OrderBy(Function(m) m))
        Assert.Equal("subscribed", News.Member("brian@example.org").Status)
    End Sub
    ''' <summary>Compares the current lookup with Newsletter's Events group: the comparison's radio, then
    ''' the action's radio, its choices and button on its page.</summary>
    Private Function Compare(ByVal kind As String, ByVal action As String, ByVal button As String, Optional ByVal choices As Action(Of Form) = Nothing) As List(Of String)
        Return Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuCompare"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmCompare", Sub(c)
                               ' The compare window loads its lists asynchronously.
                               MailChimpIIHost.WaitFor(Function() CType(Find(c, "cboLists"), ComboBox).Items.Count > 0)
                               MailChimpIIHost.Choose(c, "cboLists", "Newsletter")
                               MailChimpIIHost.Press(c, "btnNext")
                               ' The second page, P1, must be showing before its radios are used.
                               MailChimpIIHost.WaitFor(Function() CType(Find(c, "TabControl1"), TabControl).SelectedTab.Name = "P1")
                               ' The comparison is between the current lookup and a MailChimp
                               ' group.
                               MailChimpIIHost.Press(c, "rbCurrentLookup", "rbMailingGroup")
                               MailChimpIIHost.Choose(c, "cboMailingGroups", "Events")
                               ' Next, the comparison kind (in both, only in Act or only in
                               ' MailChimp), Next, and the action radio on that kind's page.
                               MailChimpIIHost.Press(c, "btnNext", kind, "btnNext", action)
                               ' Optional extra choices for the action page, such as a group or
                               ' segment.
                               choices?.Invoke(c)
                               MailChimpIIHost.Press(c, button)
                           End Sub},
            {"frmSelectLookup", Sub(s) MailChimpIIHost.Press(s, "rbReplace", "btnOK")}}, yes:=True)
    End Function

    <Fact>
    Public Sub CompareLooksUpTheContactsInBothAndUnsubscribesThoseOnlyInMailChimp()
        Host.Lookup("chris@example.com", "allison@example.com", "brian@example.org")
        Compare("rbBoth", "rbCreateLookupPR1", "btnActionPR1")
        Assert.Equal({"allison@example.com"}, Host.CurrentEmails())
        Dim opened = Compare("rbInMC", "rbUnsubscribePR3", "btnActionPR3")
        Assert.Contains("MessageBoxForm|All selected subscribers were unsubscribed successfully from the 'Newsletter' list.", opened)
        Assert.Equal("subscribed|unsubscribed", News.Member("allison@example.com").Status & "|" & News.Member("evan@example.net").Status)
    End Sub

    <Fact>
    Public Sub CompareExportsTheContactsOnlyInTheHostToTheListItsGroupAndSegment()
        Host.Lookup("allison@example.com", "brian@example.org")
        Dim opened = Compare("rbInAct", "rbExportPR2", "btnActionPR2", Sub(c)
                                                                          MailChimpIIHost.Choose(c, "cboMailingGroupsPR2", "Products")
                                                                          MailChimpIIHost.Choose(c, "cboSegmentsPR2", "VIP")
                                                                      End Sub)
        Assert.Contains("MessageBoxForm|All contacts were exported successfully.", opened)
        Dim brian = News.Member("brian@example.org")
        Assert.Equal("subscribed|True|False", brian.Status & "|" & brian.InGroup(101, "Products") & "|" & News.Member("allison@example.com").InGroup(101, "Products"))
        Assert.Equal({"brian@example.org", "chris@example.com"}, News.Segments.Single(Function(x) x.Name = "VIP").Emails.OrderBy(Function(m) m))
    End Sub

    <Fact>
    Public Sub CompareExportToATickedSegmentNoneChosenExportsNothing()
        Host.Lookup("allison@example.com", "brian@example.org")
        ' The group box is cleared, no segment is chosen and the segment box is ticked, which
        ' leaves a segment export with nothing to export to.
        Dim opened = Compare("rbInAct", "rbExportPR2", "btnActionPR2", Sub(c)
                                                                          CType(Find(c, "chkMailingGroupPR2"), CheckBox).Checked = False
                                                                          CType(Find(c, "cboSegmentsPR2"), ComboBox).SelectedIndex = -1
                                                                          MailChimpIIHost.Press(c, "chkSegmentPR2")
                                                                      End Sub)
        Assert.Contains("MessageBoxForm|You need to select a segment!", opened)
        Assert.Equal("unsubscribed", News.Member("brian@example.org").Status)
    End Sub

    <Fact>
    Public Sub CompareCopiesToASegmentOrDeletesTheSubscribersOnlyInMailChimp()
        Host.Lookup("allison@example.com")
        Dim opened = Compare("rbInMC", "rbCopyPR3", "btnActionPR3", Sub(c) MailChimpIIHost.Choose(c, "cboSegmentsPR3", "VIP"))
        Assert.Contains("MessageBoxForm|All selected subscribers were copied successfully to the 'VIP' segment!", opened)
        Assert.Equal({"chris@example.com", "evan@example.net"}, News.Segments.Single(Function(x) x.Name = "VIP").Emails.OrderBy(Function(m) m))
        ' The same comparison again, this time deleting the subscribers found only in MailChimp.
        opened = Compare("rbInMC", "rbDeletePR3", "btnActionPR3")
        Assert.Contains("MessageBoxForm|All selected subscribers were deleted successfully.", opened)
        Assert.Equal("subscribed|True", News.Member("allison@example.com").Status & "|" & (News.Member("evan@example.net") Is Nothing))
    End Sub

    <Fact>
    Public Sub CompareKeepsTheFirstSetsRepeatsInItsSets()
        ' The window is built but never shown; Using disposes it.
        Using c As New Fenmelix.MailChimpPluginII.frmCompare()
            ' sets invokes a private method of the window by name with two lists and joins its
            ' result with commas.
            Dim sets = Function(name As String, a As String(), b As String()) String.Join(",", CType(GetType(Fenmelix.MailChimpPluginII.frmCompare).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {a.ToList(), b.ToList()}), List(Of String)))
            ' "a" appears twice in the first list and is also in the second, so both copies are
            ' kept, giving "a,a". "b" is absent from the second list and is dropped.
            Assert.Equal("a,a", sets("GetEmailsInBothLists", {"a", "a", "b"}, {"a", "c"}))
            ' "b" appears twice in the first list and not in the second, so both copies are kept.
            ' "a" is in the second list and is dropped.
            Assert.Equal("b,b", sets("GetEmailsInList1NotInList2", {"a", "b", "b"}, {"a", "c"}))
            ' When every item of the first list is in the second, the result is empty and its join
            ' is "".
            Assert.Equal("", sets("GetEmailsInList1NotInList2", {"a"}, {"a", "b"}))
        End Using
    End Sub
    <Fact>
    Public Sub FieldMapIsRefusedWithoutItsRequiredFieldsOrWhenEmpty()
        Dim opened = Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuFieldMapping"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmMapFields", Sub(m)
                                 MailChimpIIHost.Choose(m, "cboMailingLists", "Newsletter")
                                 ' The Email Address merge field is about to be mapped to nothing.
                                 MailChimpIIHost.Choose(m, "lstMergeFields", "Email Address")
                                 ' Choosing "" relies on the Act field combo having an item shown
                                 ' as empty text.
                                 MailChimpIIHost.Choose(m, "cboActFields", "")
                                 MailChimpIIHost.Press(m, "btnOK")
                             End Sub}})
        Assert.Contains("MessageBoxForm|Email Address is a required field. It needs to be mapped to an Act! field.", opened)
        ' The refused map leaves the stored EMAIL mapping as Reset wrote it.
        Assert.Equal("TBL_CONTACT.EMAIL", Host.DataFile.GetKeyValue(MailChimpIIHost.Newsletter, "EMAIL"))
        ' Removing the section leaves Newsletter with no field map at all. Reset writes it back
        ' before the next test.
        Host.DataFile.DeleteSection(MailChimpIIHost.Newsletter)
        opened = Host.Main(Sub(f) MailChimpIIHost.Click(f, "mnuLookupUnsubscribed"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmLookupUnsubscribed", Sub(l)
                                          MailChimpIIHost.Choose(l, "cboMailingLists", "Newsletter")
                                          MailChimpIIHost.Press(l, "btnOK")
                                      End Sub}})
        ' The unsubscribed lookup refuses to run, giving the invalid-map message followed by the
        ' empty-map reason.
        Assert.Contains("MessageBoxForm|Please check your field map under Options>Field Maps. It is not valid." & vbCrLf & "The field map for this list is empty.", opened)
    End Sub
End Class
