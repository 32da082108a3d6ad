' 021 ContactLinks: Browse, Go, Back and the relationship list of a ContactLinksButton bound to the
' contact field "Linked Contacts", through the plug-in the launcher started.
Imports Fenmelix.ContactLinksButton
Imports Fenmelix.ContactLinksButton.CustomComponent
Imports Act.Framework.Contacts

''' <summary>The launcher with a bound ContactLinksButton placed by the layout designer and the
''' contact view shown anew, so that the plug-in wires it; and the plug-in's folder.</summary>
Public Class LinksFixture
    Inherits HostFixture
    Implements IDisposable

    Public ReadOnly Button As ContactLinksButton
    Public ReadOnly PluginFolder As String = IO.Path.Combine(Application.StartupPath, "Plugins", "Fenmelix", "ContactLinks")
    ''' <summary>
    ''' Field initialisers run before the constructor body, so this records whether the folder
    ''' existed before the constructor creates it; on disposal the folder is deleted only if this
    ''' fixture made it.
    ''' </summary>
    Private ReadOnly MadeFolder As Boolean = Not IO.Directory.Exists(PluginFolder)

    Public Sub New()
        IO.Directory.CreateDirectory(PluginFolder)
        App.Show()
        ' The button is placed before the contact view is shown again, so that showing the view is
        ' what lets the plug-in wire the new button.
        Button = ContactLinksButtonTests.PlaceBound(App, "Linked Contacts")
        App.ShowDetailView("Contact")
    End Sub

    Public Function Contact(ByVal name As String) As Contact
        ' Single throws when no contact or more than one contact has the full name, so a changed
        ' database fails the lookup loudly.
        Return App.ActFramework.Contacts.GetContacts(Nothing).Single(Function(c) c.FullName = name)
    End Function

    Public Shared Function Entry(ByVal c As Contact, ByVal relation As String) As String
        ' One link entry is the ID, relation, "Last, First" and company joined by tabs; tests join
        ' several entries with "|", for example an entry with Supplier, then "|", then an entry
        ' with Colleague.
        Return c.ID.ToString() & vbTab & relation & vbTab & c.LastName & ", " & c.FirstName & vbTab & c.Company
    End Function

    Private Sub DisposeAll() Implements IDisposable.Dispose
        ' This calls the fixture's Dispose, not this method, which is named DisposeAll; the folder
        ' is removed only afterwards.
        Dispose()
        If MadeFolder Then IO.Directory.Delete(PluginFolder, True)
    End Sub
End Class

<Collection("Host")>
Public Class ContactLinksTests
    Implements IClassFixture(Of LinksFixture)

    Private ReadOnly F As LinksFixture
    ''' <summary>
    ''' xUnit makes a new instance for each test, so these contacts are looked up again before every
    ''' test.
    ''' </summary>
    Private ReadOnly Chris, Allison, Brian As Contact

    Public Sub New(ByVal fixture As LinksFixture)
        F = fixture
        Chris = F.Contact("Chris Huffman") : Allison = F.Contact("Allison Mikola") : Brian = F.Contact("Brian Dunn")
    End Sub

    Private ReadOnly Property State As Act.UI.ApplicationState
        Get
            Return F.App.ApplicationState
        End Get
    End Property

    Private Function Links(ByVal c As Contact) As String
        ' CStr of an empty field gives Nothing, which the tests compare against directly.
        Return CStr(F.Button.ContactFieldDescriptor.GetValue(c))
    End Function

    ''' <summary>Shows the contact with the links, the whole database as the current list.</summary>
    Private Sub Show(ByVal c As Contact, ByVal value As String)
        ' The value is written before the contact is made current, so the switch already sees the
        ' new links and sets Go's state from them.
        F.Button.ContactFieldDescriptor.SetValue(c, value)
        ' The whole database becomes the current list, so each test starts from the same lookup
        ' whatever a previous Go left behind.
        State.SetCurrentContactList(F.App.ActFramework.Contacts.GetContacts(Nothing), Nothing)
        ' The contact is taken from the new current list by ID, so the current contact is an
        ' object of that list rather than the one passed in.
        State.CurrentContact = State.CurrentContactList.Single(Function(x) x.ID = c.ID)
    End Sub

    Private Shared Function Ids(ByVal list As ContactList) As Guid()
        ' Lists are compared by IDs, because a new lookup may hold different Contact objects for
        ' the same records.
        Return list.Select(Function(c) c.ID).ToArray()
    End Function

    ''' <summary>Clicks a button of the control, continuing the trial when its reminder shows.</summary>
    Private Function Click(ByVal b As Button, Optional ByVal window As String = Nothing, Optional ByVal act As Action(Of Form) = Nothing) As List(Of String)
        ' Each click presses btnTry whenever the trial reminder shows; passing "FormTrial" as
        ' window would make Add throw on the duplicate key.
        Dim answers As New Dictionary(Of String, Action(Of Form)) From {{"FormTrial", Sub(t) Dialogs.Find(Of Button)(t, "btnTry").PerformClick()}}
        If window IsNot Nothing Then answers.Add(window, act)
        ' The returned list names the dialogs that opened, in order, so callers can check which
        ' windows a click brought up.
        Return Dialogs.Answer(Sub() b.PerformClick(), answers)
    End Function

    <Fact>
    Public Sub BrowsePicksLinkedContactsWithARelationshipAndSavesThemInTheField()
        ' With the field cleared the contact holds no links, so Go starts disabled.
        Show(Allison, Nothing)
        Assert.False(F.Button.btnDummyGo.Enabled)
        Dim seen = Click(F.Button.btnDummyBrowse, "frmSelectRecords", Sub(w)
                                                                          ' Index 1 of the source box is the one that the
                                                                          ' later test shows lists all contacts not already
                                                                          ' linked.
                                                                          Dialogs.Find(Of ComboBox)(w, "cboFrom").SelectedIndex = 1
                                                                          Dim lvwOut = Dialogs.Find(Of ListView)(w, "lvwOut"), lvwIn = Dialogs.Find(Of ListView)(w, "lvwIn")
                                                                          lvwOut.Items.Cast(Of ListViewItem)().Single(Function(i) i.SubItems(1).Text = "Dunn, Brian").Selected = True
                                                                          ' Selecting an item in code raises no click, so the
                                                                          ' list's click handling is raised here as a user's
                                                                          ' click would raise it.
                                                                          Dialogs.Raise(lvwOut, "OnClick", EventArgs.Empty)
                                                                          Dialogs.Find(Of Button)(w, "btnMove").PerformClick()
                                                                          Dim row = lvwIn.Items(0).Bounds
                                                                          ' X is the sum of the first three column widths plus
                                                                          ' 4, so the point falls 4 pixels into the fourth
                                                                          ' column of the first linked row; with widths 100,
                                                                          ' 80 and 120 it is 304.
                                                                          Dialogs.Raise(lvwIn, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, lvwIn.Columns.Cast(Of ColumnHeader)().Take(3).Sum(Function(c) c.Width) + 4, row.Y + 4, 0))
                                                                          Dim floating = Dialogs.Find(Of ComboBox)(w, "cboFloating")
                                                                          Assert.True(floating.Visible)
                                                                          floating.Text = "Supplier"
                                                                          ' The typed relation is committed through Validating
                                                                          ' before OK, as leaving the box would do for a user.
                                                                          Dialogs.Raise(floating, "OnValidating", New ComponentModel.CancelEventArgs())
                                                                          Dialogs.Find(Of Button)(w, "btnOK").PerformClick()
                                                                      End Sub)
        Assert.Contains("frmSelectRecords", seen)
        ' The field ends as a single entry with no "|" separator, and Go becomes enabled once it
        ' holds a link.
        Assert.Equal(LinksFixture.Entry(Brian, "Supplier"), Links(Allison))
        Assert.True(F.Button.btnDummyGo.Enabled)
    End Sub

    <Fact>
    Public Sub BrowseSkipsAMalformedEntryAndWritesTheOthersBack()
        ' The middle entry "not-an-id", tab, "x" sits between two well-formed entries, each
        ' separated by "|".
        Show(Allison, LinksFixture.Entry(Brian, "Supplier") & "|not-an-id" & vbTab & "x|" & LinksFixture.Entry(Chris, "Boss"))
        Click(F.Button.btnDummyBrowse, "frmSelectRecords", Sub(w)
                                                               ' Only the two well-formed entries are listed, in
                                                               ' the order they have in the field.
                                                               Assert.Equal({"Dunn, Brian", "Huffman, Chris"}, Dialogs.Find(Of ListView)(w, "lvwIn").Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text).ToArray())
                                                               Dialogs.Find(Of Button)(w, "btnOK").PerformClick()
                                                           End Sub)
        ' OK writes back only the well-formed entries, keeping their order and relations.
        Assert.Equal(LinksFixture.Entry(Brian, "Supplier") & "|" & LinksFixture.Entry(Chris, "Boss"), Links(Allison))
    End Sub

    <Fact>
    Public Sub AfterAGroupAllContactsAndRemoveListAllContacts()
        Show(Allison, LinksFixture.Entry(Brian, "Supplier"))
        Click(F.Button.btnDummyBrowse, "frmSelectRecords", Sub(w)
                                                               Dim cboFrom = Dialogs.Find(Of ComboBox)(w, "cboFrom"), lvwIn = Dialogs.Find(Of ListView)(w, "lvwIn")
                                                               ' Out sorts the names itself, so the checks below do
                                                               ' not depend on the order the list shows them in.
                                                               Dim Out = Function() Dialogs.Find(Of ListView)(w, "lvwOut").Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text).OrderBy(Function(s) s).ToArray()
                                                               ' Index 2 and list 3 choose a group first, so the
                                                               ' switch back to index 1 tests what happens after a
                                                               ' group.
                                                               cboFrom.SelectedIndex = 2
                                                               Dialogs.Find(Of ComboBox)(w, "cboList").SelectedIndex = 3
                                                               cboFrom.SelectedIndex = 1
                                                               ' The already linked contact is left out of the
                                                               ' all-contacts list.
                                                               Assert.Equal({"Huffman, Chris", "Mikola, Allison"}, Out())
                                                               lvwIn.Items(0).Selected = True
                                                               Dialogs.Raise(lvwIn, "OnClick", EventArgs.Empty)
                                                               Dialogs.Find(Of Button)(w, "btnRemove").PerformClick()
                                                               ' Removing a link keeps the all-contacts choice and
                                                               ' puts the removed contact back in the out list.
                                                               Assert.Equal(1, cboFrom.SelectedIndex)
                                                               Assert.Equal({"Dunn, Brian", "Huffman, Chris", "Mikola, Allison"}, Out())
                                                               ' Cancel discards the removal, so the field still
                                                               ' holds the original entry afterwards.
                                                               Dialogs.Find(Of Button)(w, "btnCancel").PerformClick()
                                                           End Sub)
        Assert.Equal(LinksFixture.Entry(Brian, "Supplier"), Links(Allison))
    End Sub

    <Fact>
    Public Sub GoShowsTheLinkedContactsAsANewLookupOrInAPickWindow()
        Dim all = State.CurrentContactList
        Show(Chris, LinksFixture.Entry(Brian, "Supplier") & "|" & LinksFixture.Entry(Allison, "Colleague"))
        ' A plain click does what Ctrl-click does not: here the new lookup at once.
        F.Button.ControlKeyBehavior = CLinkButtons.CtrlBehavior.OpenContactWindow
        Click(F.Button.btnDummyGo)
        ' The lookup holds the linked contacts in field order, and the first of them becomes
        ' current.
        Assert.Equal({Brian.ID, Allison.ID}, Ids(State.CurrentContactList))
        Assert.Equal(Brian.ID, State.CurrentContact.ID)
        Assert.True(F.Button.btnDummyBack.Enabled)
        ' Swapped: a plain click opens the pick window, and its Lookup shows the contacts picked there.
        Show(Chris, LinksFixture.Entry(Brian, "Supplier") & "|" & LinksFixture.Entry(Allison, "Colleague"))
        F.Button.ControlKeyBehavior = CLinkButtons.CtrlBehavior.CreateLookup
        Dim seen = Click(F.Button.btnDummyGo, "frmContacts", Sub(w)
                                                                 Dim lvw = Dialogs.Find(Of ListView)(w, "lvwContacts")
                                                                 Assert.Equal(2, lvw.Items.Count)
                                                                 ' The existing selection is cleared first, so only
                                                                 ' the one contact chosen below is taken into the
                                                                 ' lookup.
                                                                 lvw.SelectedItems.Clear()
                                                                 ' Each item's text is a contact's ID as a string,
                                                                 ' which is how the contact is found here.
                                                                 lvw.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = Allison.ID.ToString()).Selected = True
                                                                 Dialogs.Find(Of Button)(w, "btnGo").PerformClick()
                                                             End Sub)
        Assert.Contains("frmContacts", seen)
        Assert.Equal({Allison.ID}, Ids(State.CurrentContactList))
    End Sub

    <Fact>
    Public Sub BackReturnsToTheContactAndLookupShownBeforeGo()
        Show(Chris, LinksFixture.Entry(Brian, "Supplier"))
        ' The list object is kept, so Back is checked to restore this same lookup and not an equal
        ' copy.
        Dim before = State.CurrentContactList
        F.Button.ControlKeyBehavior = CLinkButtons.CtrlBehavior.OpenContactWindow
        Click(F.Button.btnDummyGo)
        Assert.Equal({Brian.ID}, Ids(State.CurrentContactList))
        Click(F.Button.btnDummyBack)
        Assert.Same(before, State.CurrentContactList)
        Assert.Equal(Chris.ID, State.CurrentContact.ID)
        ' After one Go and one Back there is nothing left to go back to, so Back is disabled.
        Assert.False(F.Button.btnDummyBack.Enabled)
    End Sub

    <Fact>
    Public Sub TheRelationshipListIsEditedAndSaved()
        Show(Allison, Nothing)
        ' The file name is "ContactLinksRelationships", the button name with "New
        ' ContactLinksButton" removed, and ".txt"; a button named "New ContactLinksButton2" gives
        ' "ContactLinksRelationships2.txt".
        Dim file = IO.Path.Combine(F.PluginFolder, "ContactLinksRelationships" & F.Button.Name.Replace("New ContactLinksButton", "") & ".txt")
        Click(F.Button.btnDummyBrowse, "frmSelectRecords", Sub(w)
                                                               ' The relations dialog opens while the select window
                                                               ' is still modal, so it is answered by its own
                                                               ' nested Answer from inside that window's answer.
                                                               Dialogs.Answer(Sub() Dialogs.Find(Of Button)(w, "btnRelation").PerformClick(),
                                                                              New Dictionary(Of String, Action(Of Form)) From {{"frmRelations", Sub(r)
                                                                                                                                                   Dialogs.Find(Of TextBox)(r, "txtRelations").Text = "Supplier" & vbCrLf & "Partner"
                                                                                                                                                   Dialogs.Find(Of Button)(r, "btnOK").PerformClick()
                                                                                                                                               End Sub}})
                                                               ' The relation box is refilled at once with the
                                                               ' entered lines, in the order typed.
                                                               Assert.Equal({"Supplier", "Partner"}, Dialogs.Find(Of ComboBox)(w, "cboFloating").Items.Cast(Of String)().ToArray())
                                                           End Sub)
        ' The list is saved tab-separated on one line; TrimEnd drops any trailing line break
        ' before the comparison.
        Assert.Equal("Supplier" & vbTab & "Partner", IO.File.ReadAllText(file).TrimEnd())
    End Sub

    <Fact>
    Public Sub TheFolderOptionStaysOpenOnAFolderThatDoesNotExist()
        Show(Allison, Nothing)
        ' Message boxes are answered with the first button reading Yes or OK once the "&" mnemonic
        ' marker is removed.
        Dim yesThenOK As New Dictionary(Of String, Action(Of Form)) From {{"MessageBoxForm", Sub(m) m.Controls.OfType(Of Button)().First(Function(b) {"Yes", "OK"}.Contains(b.Text.Replace("&", ""))).PerformClick()}}
        Dim folder As Action(Of Form) = Sub(p)
                                            Dialogs.Find(Of TextBox)(p, "txtLocation").Text = IO.Path.Combine(F.PluginFolder, "missing")
                                            ' OK on a missing folder brings up exactly two message
                                            ' boxes, both answered by yesThenOK.
                                            Assert.Equal({"MessageBoxForm", "MessageBoxForm"}, Dialogs.Answer(Sub() Dialogs.Find(Of Button)(p, "btnOK").PerformClick(), yesThenOK))
                                            ' After both boxes the preferences window is still
                                            ' shown, so the missing folder was not accepted.
                                            Assert.True(p.Visible)
                                        End Sub
        ' The preferences window is reached from the relations window's Button1, so each window is
        ' answered from inside the one that opened it.
        Dim relations As Action(Of Form) = Sub(r) Dialogs.Answer(Sub() Dialogs.Find(Of Button)(r, "Button1").PerformClick(), New Dictionary(Of String, Action(Of Form)) From {{"frmPreferences", folder}})
        Click(F.Button.btnDummyBrowse, "frmSelectRecords", Sub(w) Dialogs.Answer(Sub() Dialogs.Find(Of Button)(w, "btnRelation").PerformClick(), New Dictionary(Of String, Action(Of Form)) From {{"frmRelations", relations}}))
    End Sub
    <Fact>
    Public Sub OnceTheTrialIsOverGoShowsTheTrialWindowAndDoesNothing()
        ' CreateSubKey opens the per-user key, creating it when absent, so the test works on a
        ' machine that has never run the plug-in.
        Dim key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion")
        ' The value name is stored encrypted, so it is produced with the plug-in's own encryption.
        Dim name = Fenmelix.ContactLinks.Crypto.EncryptString("FirstRunCLK")
        ' The earlier value is kept so the Finally block can put the key back as it was.
        Dim firstRun = key.GetValue(name)
        Show(Chris, LinksFixture.Entry(Brian, "Supplier"))
        Dim before = State.CurrentContactList
        F.Button.ControlKeyBehavior = CLinkButtons.CtrlBehavior.OpenContactWindow
        Try
            ' A first run 30 days back is written in the same encrypted form, as the local time's
            ' string in the current culture.
            key.SetValue(name, Fenmelix.ContactLinks.Crypto.EncryptString(Now.AddDays(-30).ToString()))
            Dim seen = Dialogs.Answer(Sub() F.Button.btnDummyGo.PerformClick(), New Dictionary(Of String, Action(Of Form)) From {{"FormTrial", Sub(t)
                                                                                                                                                   ' With the trial over, btnTry is disabled and the
                                                                                                                                                   ' window can only be cancelled.
                                                                                                                                                   Assert.False(Dialogs.Find(Of Button)(t, "btnTry").Enabled)
                                                                                                                                                   Dialogs.Find(Of Button)(t, "btnCancel").PerformClick()
                                                                                                                                               End Sub}})
            Assert.Contains("FormTrial", seen)
            ' Go then changes nothing: the current lookup is still the same list object.
            Assert.Same(before, State.CurrentContactList)
        Finally
            ' DeleteValue is told not to throw, so the cleanup also works when the value was never
            ' there.
            If firstRun Is Nothing Then key.DeleteValue(name, False) Else key.SetValue(name, firstRun)
        End Try
    End Sub
End Class
