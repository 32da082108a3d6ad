' 003 Fenmelix (Fenmelix.ACTExpo), the add-on library, as a part joins it in the launcher: its add-on
' and registration, its Tools command and toolbar button behind the access gate, the Integrate and
' About windows, the error dialog; then the rules they rest on.
Imports Microsoft.Win32
Imports Act.UI
Imports Fenmelix.ACTExpo
Imports ExpoServices

''' <summary>A part as the add-ons join the library: its add-on (host v22, so licensed by
''' subscription) and registration read after logon, its command shown in the contact and company
''' views, a run of it counted once the access gate lets it through.</summary>
Friend Class TestPart
    ''' <summary>
    ''' Add-on code shared by every registry value name, the toolbar tag, the subscription's
    ''' AddonCode and the update lookup, so each test finds what the library wrote for this add-on.
    ''' Toolbar buttons are tagged as a fixed prefix followed by this number.
    ''' </summary>
    Public Const Code As Integer = 901
    Public ReadOnly Addon As FenmelixAddon
    Public ReadOnly Command As Command
    ''' <summary>
    ''' Counts runs of the command that got past the access gate; tests assert 0 when a dialog was
    ''' cancelled or refused and 1 when the trial allowed the run.
    ''' </summary>
    Public Runs As Integer

    Public Sub New(ByVal app As ActApplication, Optional ByVal version As FenmelixAddon.ActVersion = FenmelixAddon.ActVersion.ACTv22)
        Addon = New FenmelixAddon("Expo Test", Code, version, "", "")
        Addon.Registration = New Registration.AddonRegistration(app, Addon, New Byte(15) {}, New Byte(7) {}, False)
        Addon.Registration.InitializationAfterLogon()
        ' The command's action increments Runs only when HasUserClearedAccess returns true, so
        ' Runs measures what the gate let through rather than how often the command was invoked.
        Command = New Command(app, Addon, Nothing, Sub(text) If Addon.Registration.HasUserClearedAccess() Then Runs += 1)
        ' Only the contact and company detail views are enabled here, which is why the Integrate
        ' dialog leaves its group checkbox disabled.
        Command(ACTFunctions.ViewType.ContactDetails) = True
        Command(ACTFunctions.ViewType.CompanyDetails) = True
        ' Each view load adds the button and menu item for whatever view is now current, so
        ' reshowing a view after changing ShouldShowToolbarButton is what makes a new button
        ' appear.
        AddHandler app.ViewLoaded, Sub() Command.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(app))
    End Sub

    ''' <summary>
    ''' Menu path under Tools ending in the add-on's name; RunCommand takes it, and MenuItem matches
    ''' it against item Name (the item's Text is just the name).
    ''' </summary>
    Public ReadOnly Property Urn As String
        Get
            Return "act-ui://com.act/application/menu/tools/Expo Test"
        End Get
    End Property

    ''' <summary>The trial's first run that many days ago, stored as the trial lock stores it.</summary>
    Public Shared Sub SetTrial(ByVal firstRunDaysAgo As Integer, Optional ByVal lastRunDaysAgo As Integer = 0)
        ' Both the value names and the dates pass through Crypto.EncryptString, and the name joins
        ' "FirstRun" or "LastRun" with Code, so each add-on code has its own pair. With
        ' lastRunDaysAgo at its default 0 the last run is now; a negative value, as in SetTrial(1,
        ' -2), puts the last run two days in the future.
        Registry.CurrentUser.CreateSubKey(FirstRunKey).SetValue(Crypto.EncryptString("FirstRun" & Code), Crypto.EncryptString(Now.AddDays(-firstRunDaysAgo).ToString()))
        Registry.CurrentUser.CreateSubKey(LastRunKey).SetValue(Crypto.EncryptString("LastRun" & Code), Crypto.EncryptString(Now.AddDays(-lastRunDaysAgo).ToString()))
    End Sub

    ''' <summary>
    ''' CreateSubKey opens the key, creating it when absent, so SetTrial and Clear work on a profile
    ''' where the lock never ran.
    ''' </summary>
    Public Const FirstRunKey As String = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
    Public Const LastRunKey As String = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"

    ''' <summary>Removes the trial dates and the add-on's settings.</summary>
    Public Shared Sub Clear()
        ' DeleteValue and DeleteSubKeyTree with False do nothing when the item is missing, so
        ' Clear can run before and after every test without throwing.
        Registry.CurrentUser.CreateSubKey(FirstRunKey).DeleteValue(Crypto.EncryptString("FirstRun" & Code), False)
        Registry.CurrentUser.CreateSubKey(LastRunKey).DeleteValue(Crypto.EncryptString("LastRun" & Code), False)
        Registry.CurrentUser.DeleteSubKeyTree("Software\Fenmelix\Expo Test", False)
    End Sub
End Class

''' <summary>
''' xUnit never runs tests of one collection in parallel, which matters because they all share the
''' current user's registry and the host windows.
''' </summary>
<Collection("Host")>
Public Class LibraryTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new class instance per test, so each test gets a fresh host, released in
    ''' Dispose.
    ''' </summary>
    Private ReadOnly Host As New HostFixture()

    Public Sub New()
        ' Clearing first means trial dates left by an earlier failed run can't change the
        ' remaining-day counts asserted below.
        TestPart.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Dispose()
        TestPart.Clear()
    End Sub

    Private Function Start() As TestPart
        Dim part As New TestPart(Host.App)
        ' Showing the contact detail view after the part exists lets its ViewLoaded handler add
        ' the button and menu item.
        Host.App.ShowDetailView("Contact")
        Return part
    End Function

    ''' <summary>
    ''' Depth-first search by Name through nested drop-downs; returns Nothing when no item matches.
    ''' The three-argument If evaluates only the chosen branch, so recursion happens only for items
    ''' that don't match.
    ''' </summary>
    Private Shared Function MenuItem(ByVal items As ToolStripItemCollection, ByVal urn As String) As ToolStripMenuItem
        For Each item In items.OfType(Of ToolStripMenuItem)()
            Dim found = If(item.Name = urn, item, MenuItem(item.DropDownItems, urn))
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub CommandRunsInsideItsTrial()
        ' First run 5 days ago: the trial window reports 21 - 5 = 16 days, matching the lock that
        ' still accepts day 21 and refuses day 22.
        TestPart.SetTrial(5)
        Dim part = Start()
        Dim remaining As String = Nothing
        ' Answer records each modal window and hands it to the lambda via BeginInvoke, so the
        ' label is read while RunCommand is still blocked in ShowDialog.
        Dim seen = Answer(Sub() Host.App.RunCommand(part.Urn), Sub(f)
                                                                 remaining = Find(Of Label)(f, "lblRemaining").Text
                                                                 Click(f, "btnTry")
                                                             End Sub)
        Assert.Equal({"FormTrialSubscription|Expo Test"}, seen)
        Assert.Equal("16 days remaining", remaining)
        Assert.Equal(1, part.Runs)
    End Sub

    <Fact>
    Public Sub AfterTheTrialTheRegistrationScreenLetsNothingRun()
        ' Day 22 is past the trial, so Try is disabled and Cancel is the only way out; Runs stays
        ' 0.
        TestPart.SetTrial(22)
        Dim part = Start()
        Dim tryEnabled = True
        Dim seen = Answer(Sub() Host.App.RunCommand(part.Urn), Sub(f)
                                                                 tryEnabled = Find(Of Button)(f, "btnTry").Enabled
                                                                 Click(f, "btnCancel")
                                                             End Sub)
        Assert.Equal({"FormTrialSubscription|Expo Test"}, seen)
        Assert.False(tryEnabled)
        Assert.Equal(0, part.Runs)
    End Sub

    <Fact>
    Public Sub WrongTypedRegistrationCodeIsRefused()
        ' An older host version makes ShowAboutWindow open the registration-code window instead of
        ' the subscription flow.
        Dim part As New TestPart(Host.App, FenmelixAddon.ActVersion.ACT2013)
        Dim seen = Answer(Sub() part.Addon.Registration.ShowAboutWindow(), Sub(f)
                                                                              If f.GetType().Name = "FormAboutReg" Then
                                                                                  ' The code starts with the add-on's own number
                                                                                  ' followed by a fixed string, so it passes the
                                                                                  ' number check and is refused on the user name.
                                                                                  Find(Of TextBox)(f, "txtCode").Text = TestPart.Code & "QmFkQ29kZUJhZENvZGVCYWRDb2Rl"
                                                                                  Click(f, "btnOK")
                                                                                  ' Clicking OK raises the refusal message box inside
                                                                                  ' the click; a later timer tick answers it through
                                                                                  ' the nested loop, and only then does this Close
                                                                                  ' run. The first entry is therefore the About window
                                                                                  ' and the last the message.
                                                                                  f.Close()
                                                                              Else
                                                                                  f.Close()
                                                                              End If
                                                                          End Sub)
        Assert.Equal("FormAboutReg|Expo Test", seen.First())
        Assert.Contains("This license number is not valid for the current username.", seen.Last())
        Assert.False(part.Addon.Registration.IsCurrentUserRegistered)
        ' A refused code must leave no value for the user in the add-on's Registration key.
        Assert.Null(Registry.CurrentUser.OpenSubKey("Software\Fenmelix\Expo Test\Registration")?.GetValue("Chris Huffman"))
    End Sub

    <Fact>
    Public Sub SubscriptionServerFindsNoAccountSoRegistrationIsRefused()
        ' The server knows no accounts here, so the lookup from the wizard fails.
        Using server = ExpoServer.Start()
            Dim part = Start()
            Dim seen = Answer(Sub() Host.App.RunCommand(part.Urn), Sub(f)
                                                                     Select Case f.GetType().Name
                                                                         Case "FormTrialSubscription" : Click(f, "btnRegister")
                                                                         Case "FormRegistrationWizard"
                                                                             Find(Of TextBox)(f, "txtAccountNumber").Text = "AB1234"
                                                                             Find(Of TextBox)(f, "txtEmail").Text = "chris@example.com"
                                                                             Click(f, "btnOK")
                                                                             f.Close()
                                                                         Case Else : f.Close()
                                                                     End Select
                                                                 End Sub)
            ' Index 2 is the third window: trial form, wizard, then this message box.
            Assert.Equal("MessageBoxForm|Expo Test - Subscription|This account can't be found on the subscription server.", seen(2))
            Assert.Equal(0, part.Runs)
            ' The account number typed in the wizard must not be stored locally after the server
            ' refused it.
            Assert.Equal("", part.Addon.LocallyStoredAccountInfo.AccountNumber)
        End Using
    End Sub

    <Fact>
    Public Sub StatusWindowShowsARenewalFoundByAServerCheckAfterTheExpiry()
        Using server = ExpoServer.Start()
            Dim account As New SubscriptionService.Account With {.Number = "AB1234", .Email = "chris@example.com"}
            server.Subscriptions.Accounts.Add(account)
            ' The server copy is valid for 60.5 more days while the local copy (below) expired
            ' 10.5 days ago; the labels show the whole-day parts, 10 and 60.
            server.Subscriptions.Subscriptions.Add(New SubscriptionService.Subscription With {.Id = 7, .Account = account, .AddonCode = CStr(TestPart.Code), .Username = "Chris Huffman", .ValidUntil = Now.AddDays(60.5)})
            Dim part As New TestPart(Host.App)
            part.Addon.Subscription = New AddonSubscriptionExt With {.ValidUntil = Now.AddDays(-10.5), .Account = New ExpoSubscription.SubscriptionAccount()}
            Dim form As New Forms.FormSubscriptionStatus(Host.App, part.Addon, New SubscriptionStatus(part.Addon), StatusNotification.DayEnum.Day0, Nothing)
            Dim shown As New List(Of String)
            Try
                Answer(Sub() form.ShowDialog(), Sub(f)
                                                    Select Case f.GetType().Name
                                                        Case "FormSubscriptionStatus"
                                                            ' Joins the friendly text, the day count and whether
                                                            ' the count is red; the Boolean becomes "True" or
                                                            ' "False" in the string.
                                                            Dim labels = Function() Find(Of Label)(f, "lbFriendly").Text & "|" & Find(Of Label)(f, "lbDays").Text & "|" & (Find(Of Label)(f, "lbDays").ForeColor = Drawing.Color.Red)
                                                            shown.Add(labels())
                                                            ' The server check opens the details window,
                                                            ' answered by the next Case; when the click returns
                                                            ' the labels show the renewal from the server.
                                                            Click(f, "BtnServerCheck")
                                                            shown.Add(labels())
                                                            f.Close()
                                                        Case "FormSubscriptionDetails"
                                                            Find(Of TextBox)(f, "txtAccountNumber").Text = "AB1234"
                                                            Find(Of TextBox)(f, "txtEmail").Text = "chris@example.com"
                                                            Click(f, "btnOK")
                                                        Case Else : f.Close()
                                                    End Select
                                                End Sub)
            Finally
                ' The check stores the account under the user's registry, so it is removed here
                ' even if an assertion or dialog fails.
                Registry.CurrentUser.DeleteSubKeyTree("Software\Fenmelix\[AB1234]", False)
                Registry.CurrentUser.DeleteSubKeyTree(part.Addon.SubscriptionRegistryKey & "\Account", False)
            End Try
            Assert.Equal({"Your subscription expired|10 Days Ago|True", "Your subscription is current.|60 Days Left|False"}, shown)
        End Using
    End Sub

    <Fact>
    Public Sub MenuItemAndToolbarButtonRunTheCommand()
        Dim part = Start()
        ' Clicking the menu item must open the same trial window as RunCommand; Cancel keeps the
        ' command from running.
        Dim item = MenuItem(Host.App.MainMenuStrip.Items, part.Urn)
        Assert.Equal("Expo Test", item.Text)
        Assert.Equal({"FormTrialSubscription|Expo Test"}, Answer(Sub() item.PerformClick(), Sub(f) Click(f, "btnCancel")))
        Dim bar = Find(Of DevComponents.DotNetBar.Bar)(Host.App, "Contact Detail Toolbar")
        ' Counting the host's own items first locates the add-on's button, which is appended after
        ' them when the view is reshown.
        Dim hostItems = bar.Items.Count
        part.Command.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactDetails) = True
        Host.App.ShowDetailView("Contact")
        Dim button = CType(bar.Items(hostItems), DevComponents.DotNetBar.ButtonItem)
        Assert.Equal("Fenmelix901", button.Tag)
        Assert.Equal({"FormTrialSubscription|Expo Test"}, Answer(Sub() button.ToolStripItem.PerformClick(), Sub(f) Click(f, "btnCancel")))
    End Sub

    ''' <summary>
    ''' Unchecking every view and pressing OK must be refused with a message box (seen(1)); checking
    ''' company and pressing OK again closes with OK.
    ''' </summary>
    <Fact>
    Public Sub IntegrateDialogKeepsOneViewAndSetsTheButtonsViews()
        Dim part = Start()
        part.Command.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactDetails) = True
        Dim form As New Forms.FormIntegrate(part.Addon, part.Command, Nothing, "")
        Dim seen = Answer(Sub() form.ShowDialog(), Sub(f)
                                                       If f Is form Then
                                                           Assert.False(Find(Of CheckBox)(f, "chkGroupDetails").Enabled)
                                                           Find(Of CheckBox)(f, "chkContactDetails").Checked = False
                                                           Click(f, "btnOK")
                                                           Find(Of CheckBox)(f, "chkCompanyDetails").Checked = True
                                                           Click(f, "btnOK")
                                                       Else
                                                           f.Close()
                                                       End If
                                                   End Sub)
        Assert.StartsWith("MessageBoxForm|Expo Test|You need to leave at least one checkbox checked", seen(1))
        Assert.Equal(DialogResult.OK, form.DialogResult)
        ' OK writes the checkboxes back to ShouldShowToolbarButton, so the contact flag set at 244
        ' becomes false.
        Assert.False(part.Command.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactDetails))
        Host.App.ShowDetailView("Company")
        ' On the next company view load the handler adds only the add-on's button, so it sits at
        ' index 0.
        Assert.Equal("Fenmelix901", Find(Of DevComponents.DotNetBar.Bar)(Host.App, "Company Detail Toolbar").Items(0).Tag)
    End Sub

    <Fact>
    Public Sub AButtonAddedAgainKeepsItsPlaceAndACommandOfItsOwnTagRemovesOnlyItsButtons()
        Dim part = Start()
        Host.App.ShowDetailView("Company")
        Dim tool As New Command(Host.App, part.Addon, "Expo Tool", "ExpoTool", Nothing, Sub(text) part.Runs += 1)
        tool.ShouldShowToolbarButton(ACTFunctions.ViewType.CompanyDetails) = True
        Dim bar = Find(Of DevComponents.DotNetBar.Bar)(Host.App, "Company Detail Toolbar")
        Dim tags = Function() Enumerable.Range(0, bar.Items.Count).Select(Function(i) CStr(bar.Items(i).Tag)).ToArray()
        ' Adding ExpoTool, then the part's command, then ExpoTool again leaves ExpoTool in its
        ' first place with no duplicate.
        tool.AddToolbarButton(ACTFunctions.ViewType.CompanyDetails)
        part.Command.AddToolbarButton(ACTFunctions.ViewType.CompanyDetails)
        tool.AddToolbarButton(ACTFunctions.ViewType.CompanyDetails)
        Assert.Equal({"ExpoTool", "Fenmelix901"}, tags())
        ' Removal matches ExpoTool's own tag, so the part's button stays.
        tool.RemoveToolbarButtonsAndMenuItemFromAllViews()
        Assert.Equal({"Fenmelix901"}, tags())
    End Sub

    <Fact>
    Public Sub LogonWithAWrongPasswordLogsOnWithTheOneTypedInItsWindow()
        Dim fm As Act.Framework.ActFramework = Nothing
        Dim loggedOn As Boolean
        Try
            ' The password passed is wrong, so the logon window appears; the blank password typed
            ' in it is what logs on.
            Dim seen = Answer(Sub() loggedOn = FrameworkLogon.Logon(fm, IO.Path.Combine(HostFixture.Folder, "ActDemo.pad"), "Chris Huffman", "wrong"), Sub(f)
                                                                                                                                                  Find(Of TextBox)(f, "txtPassword").Text = ""
                                                                                                                                                  Click(f, "btnOK")
                                                                                                                                              End Sub)
            Assert.Equal({"FormLogon|Log on to ActDemo"}, seen)
            Assert.True(loggedOn)
        Finally
            fm.LogOff()
            ' Logon stores what it learns under this key; removing it keeps the next logon test
            ' from skipping its window.
            Registry.CurrentUser.DeleteSubKeyTree("Software\Fenmelix\DBs", False)
        End Try
    End Sub

    <Fact>
    Public Sub APasswordWithAccentsTypedOnceLogsOnNextTimeWithoutAsking()
        Dim pad = IO.Path.Combine(IO.Path.GetTempPath(), "Accents.pad")
        ' A temporary copy of the demo database file with the password replaced by one containing
        ' an accented letter.
        IO.File.WriteAllText(pad, IO.File.ReadAllText(IO.Path.Combine(HostFixture.Folder, "ActDemo.pad")).Replace("Password=""secret""", "Password=""café"""))
        Dim fm As Act.Framework.ActFramework = Nothing
        Dim loggedOn As Boolean
        Try
            Answer(Sub() FrameworkLogon.Logon(fm, pad, "Allison Mikola", ""), Sub(f)
                                                                                 Find(Of TextBox)(f, "txtPassword").Text = "café"
                                                                                 Click(f, "btnOK")
                                                                             End Sub)
            fm.LogOff()
            fm = New Act.Framework.ActFramework()
            ' No password is passed and every window would be closed, so an empty list plus a
            ' successful logon shows the accented password typed earlier was stored and read back
            ' intact.
            Assert.Empty(Answer(Sub() loggedOn = FrameworkLogon.Logon(fm, pad, "Allison Mikola"), Sub(f) f.Close()))
            Assert.True(loggedOn)
        Finally
            fm.LogOff()
            Registry.CurrentUser.DeleteSubKeyTree("Software\Fenmelix\DBs", False)
            IO.File.Delete(pad)
        End Try
    End Sub

    <Fact>
    Public Sub ErrorDialogShowsExceptionsNamingFenmelixWithTheUpdateOffer()
        Using server = ExpoServer.Start()
            ' Publishes a newer version under code "0", which the error dialog's download button
            ' depends on.
            server.Published("0") = {"99.0.0.0", "http://localhost/download"}
            Dim download As Boolean, report As String = Nothing
            Dim seen = Answer(Sub() Application.OnThreadException(New InvalidOperationException("Failed in Fenmelix.HistoryWindowFix")), Sub(f)
                                                                                                                                   download = Find(Of Button)(f, "btnDownload").Visible
                                                                                                                                   report = Find(Of TextBox)(f, "txtErrorMessage").Text
                                                                                                                                   Click(f, "btnContinue")
                                                                                                                               End Sub)
            ' Distinct collapses repeated entries for the error form; exactly one kind of window
            ' may appear.
            Assert.Equal("FormError|Error Report", seen.Distinct().Single())
            Assert.Contains("Failed in Fenmelix.HistoryWindowFix", report)
            Assert.True(download)
            ' An exception whose text doesn't mention the library must open no window at all.
            Assert.Empty(Answer(Sub() Application.OnThreadException(New InvalidOperationException("Failed elsewhere")), Sub(f) f.Close()))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCheckComparesVersionsAndReportsMissingAndUnreachablePages()
        Dim addon As New FenmelixAddon("Expo Test", TestPart.Code, FenmelixAddon.ActVersion.ACTv22, "", "")
        Using server = ExpoServer.Start()
            Assert.Equal(Update.UpdateStatus.NotFoundError, New Update(addon).GetUpdateStatus)
            server.Published(CStr(TestPart.Code)) = {addon.Version, "http://localhost/download"}
            Assert.Equal(Update.UpdateStatus.UpToDate, New Update(addon).GetUpdateStatus)
            server.Published(CStr(TestPart.Code)) = {"10.0.0.0", "http://localhost/download"}
            Dim newer As New Update(addon)
            Assert.Equal(Update.UpdateStatus.Obsolete, newer.GetUpdateStatus)
            Assert.Equal("http://localhost/download", newer.DownloadURL)
        End Using
        Assert.Equal(Update.UpdateStatus.NotConnectedError, New Update(addon).GetUpdateStatus)
    End Sub

    <Fact>
    Public Sub ViewsMapToTheirViewAndTableTypes()
        ' (A view type's value: its names are many, e.g. ContactGroup_Details is the group detail view's.)
        Assert.Equal(New ACTFunctions.ViewType() {ACTFunctions.ViewType.ContactDetails, ACTFunctions.ViewType.CompanyDetails, ACTFunctions.ViewType.GroupDetails, ACTFunctions.ViewType.OpportunityDetails}, Host.App.DetailViews.Values.Select(Function(v) ACTFunctions.GetViewType(v)).ToArray())
        Assert.Equal({"Contact:Contact", "Company:Company", "Group:Group", "Opportunity:Opportunity"}, Host.App.DetailViews.Select(Function(v) v.Key & ":" & ACTFunctions.GetTableFromView(v.Value).ToString()))
        Assert.Equal(New ACTFunctions.ViewType() {ACTFunctions.ViewType.ContactList, ACTFunctions.ViewType.CompanyList, ACTFunctions.ViewType.GroupList, ACTFunctions.ViewType.OpportunityList}, Host.App.ListViews.Values.Select(Function(v) ACTFunctions.GetViewType(v)).ToArray())
        Assert.Equal({"Contact:Contact", "Company:Company", "Group:Group", "Opportunity:Opportunity"}, Host.App.ListViews.Select(Function(v) v.Key & ":" & ACTFunctions.GetTableFromView(v.Value).ToString()))
        Host.App.ShowListView("Group")
        Assert.Equal(ACTFunctions.ViewType.GroupList, ACTFunctions.GetCurrentViewType(Host.App))
        ' Nothing maps to None instead of throwing.
        Assert.Equal(ACTFunctions.ViewType.None, ACTFunctions.GetViewType(Nothing))
    End Sub

    <Fact>
    Public Sub TrialLockCountsDaysFromTheFirstRunAndRefusesTamperedDates()
        Dim part As New TestPart(Host.App)
        ' With no trial values stored, the first check accepts and writes the first-run value
        ' asserted next.
        Assert.True(part.Addon.Registration.IsCurrentUserAuthorized())
        Assert.NotNull(Registry.CurrentUser.OpenSubKey(TestPart.FirstRunKey).GetValue(Crypto.EncryptString("FirstRun" & TestPart.Code)))
        TestPart.SetTrial(21)
        Assert.True(part.Addon.Registration.IsCurrentUserAuthorized())
        TestPart.SetTrial(22)
        Assert.False(part.Addon.Registration.IsCurrentUserAuthorized())
        ' A last run two days in the future counts as tampering and is refused although the first
        ' run was only a day ago.
        TestPart.SetTrial(1, -2)
        Assert.False(part.Addon.Registration.IsCurrentUserAuthorized())
        ' Deleting the first-run value after one existed is refused rather than treated as a fresh
        ' trial.
        Registry.CurrentUser.CreateSubKey(TestPart.FirstRunKey).DeleteValue(Crypto.EncryptString("FirstRun" & TestPart.Code))
        Assert.False(part.Addon.Registration.IsCurrentUserAuthorized())
    End Sub

    <Fact>
    Public Sub IniFileListsTheKeysOfASectionAndNoneOfAMissingOne()
        Dim path = IO.Path.GetTempFileName()
        Try
            IO.File.WriteAllLines(path, {"[Fields]", "Name=Contact.Name", "Phone=Contact.Phone"})
            Dim ini As New Files.OldIniFile(path)
            Assert.Equal({"Name", "Phone"}, ini.GetSectionKeys("Fields").Cast(Of String)())
            ' A missing section yields an empty key list, not an error.
            Assert.Empty(ini.GetSectionKeys("Missing"))
        Finally
            IO.File.Delete(path)
        End Try
    End Sub

    <Fact>
    Public Sub VersionCheckAcceptsTheRangesThatHoldTheHostsVersion()
        ' Builds an add-on for each version value and asks whether the running host satisfies it;
        ' the host reports v22. The failure message names the version being checked.
        Dim check = Function(v As FenmelixAddon.ActVersion) New FenmelixAddon("Expo Test", TestPart.Code, v, "", "").IsCorrectVersionOfAct(Host.App)
        Assert.Equal(FenmelixAddon.ActVersion.ACTv22, ACTFunctions.GetCurrentVersionOfACT(Host.App))
        For Each v In {FenmelixAddon.ActVersion.ACTv22, FenmelixAddon.ActVersion.ACTv19_v22, FenmelixAddon.ActVersion.ACT2013_to_v22, FenmelixAddon.ActVersion.ACT2011_to_v22, FenmelixAddon.ActVersion.ACTv24_v25}
            Assert.True(check(v), v.ToString())
        Next
        For Each v In {FenmelixAddon.ActVersion.ACTv21, FenmelixAddon.ActVersion.ACT2011_to_v21, FenmelixAddon.ActVersion.ACTv25, FenmelixAddon.ActVersion.Act12}
            Assert.False(check(v), v.ToString())
        Next
    End Sub
End Class
