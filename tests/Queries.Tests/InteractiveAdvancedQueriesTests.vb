' 030 InteractiveAdvancedQueries: the Queries menu in the host's menu bar runs its bookmarked query
' files into their list views, asking first for the values left to the user; its bookmarks are added,
' edited, deleted and arranged; the query window saves and runs queries and opens the preferences.
Imports Act.Framework.Lookups
Imports Fenmelix.ACTExpo
Imports Fenmelix.InteractiveAdvancedQueries

''' <summary>
''' Putting the class in the "Queries" collection has xUnit build one QueriesHost for every class of
''' that collection and run their tests one at a time. The tests share the host's menus, the
''' plugin's static state and the query folder, so they must not run in parallel.
''' </summary>
<Collection("Queries")>
Public Class InteractiveAdvancedQueriesTests
    ''' <summary>
    ''' The shared launcher that xUnit passes in. The tests reach the running host application
    ''' through it.
    ''' </summary>
    Private ReadOnly Fixture As QueriesHost

    ''' <summary>Each test starts on the contact detail view with all contacts, the standard bookmarks
    ''' on the menu and no remembered value.</summary>
    Public Sub New(ByVal fixture As QueriesHost)
        ' xUnit builds a new instance for each test, so this constructor resets, before every
        ' test, the state that earlier tests may have changed.
        Me.Fixture = fixture
        ' Looking up all contacts and all companies makes the current lists full again. Tests that
        ' expect an unchanged list then count three contacts.
        fixture.App.UILookupManager.LookupAllContacts()
        fixture.App.UILookupManager.LookupAllCompanies()
        fixture.App.ShowDetailView("Contact")
        ' A fresh list of the four standard bookmarks (Managers, Services, Missing, AskTitle)
        ' replaces any list that an earlier test edited, arranged or extended.
        Plugin.BookmarkList = QueriesHost.Standard()
        ' Saving the list matters because some tests compare against BookmarkList.Load(). Without
        ' it, they would read whatever an earlier test saved.
        Plugin.BookmarkList.Save()
        ' Remembering of values is switched back on, because the prompt test turns it off partway
        ' through.
        Plugin.iniFile.SetKeyValue("Settings", "RememberValues", "True")
        ' Deleting the value remembered for AskTitle.QRI makes its prompt open empty, whatever an
        ' earlier run of that query typed.
        Plugin.ThisAddon.ApplicationSettings.DeleteSetting(New ApplicationSettings.StringSetting("AskTitle.QRI", ""), ApplicationSettings.Location.User)
        ' The menu is rebuilt from the list just set. This must come after the list is replaced,
        ' or the menu would still show the previous test's bookmarks.
        InteractiveAdvancedQueriesMenuBar.LoadBar()
    End Sub

    ''' <summary>
    ''' The Queries button is fetched by name on every access. After LoadBar rebuilds the bar,
    ''' callers therefore get the current item rather than a stale one.
    ''' </summary>
    Private ReadOnly Property Menu As DevComponents.DotNetBar.ButtonItem
        Get
            Return CType(Plugin.MenuBar.GetItem("InteractiveAdvQueriesMenuBar"), DevComponents.DotNetBar.ButtonItem)
        End Get
    End Property

    ''' <summary>
    ''' Walks the sub-items by index and returns the first whose text matches exactly. If no item
    ''' has that text, First throws, which fails the test at that point. If two items share a text,
    ''' the upper one wins.
    ''' </summary>
    Private Function MenuItem(ByVal text As String) As DevComponents.DotNetBar.BaseItem
        Return Enumerable.Range(0, Menu.SubItems.Count).Select(Function(i) Menu.SubItems(i)).First(Function(i) i.Text = text)
    End Function

    ''' <summary>
    ''' Gives the full names in the current contact list, which is the result of the last lookup or
    ''' query run.
    ''' </summary>
    Private Function Contacts() As String()
        Return Fixture.App.ApplicationState.CurrentContactList.Select(Function(c) c.FullName).ToArray()
    End Function

    ''' <summary>Runs a command whose query asks for values: types them in the boxes in order and OKs.</summary>
    Private Sub Ask(ByVal command As Action, ParamArray values As String())
        ' Dialogs.Run acts on the prompt window from a timer tick while the command is blocked
        ' showing it modally.
        Dialogs.Run("frmPromptForValues", Sub(f)
                                              ' Pick lists and text boxes are both collected and
                                              ' then sorted by Top, so values(0) goes to the
                                              ' highest box. With fewer values than boxes, the
                                              ' rest stay as they are. With more values, indexing
                                              ' past the list throws.
                                              Dim boxes = f.Controls.OfType(Of Control)().Where(Function(c) TypeOf c Is Act.UI.PickList.BasePickListControl OrElse TypeOf c Is TextBox).OrderBy(Function(c) c.Top).ToList()
                                              For i = 0 To values.Length - 1
                                                  boxes(i).Text = values(i)
                                              Next
                                              Find(Of Button)(f, "btnOK").PerformClick()
                                          End Sub, command)
    End Sub

    <Fact>
    Public Sub QueriesMenuHoldsItsCommandsAndTheBookmarksOfExistingFilesBeforeHelp()
        Dim bar = Plugin.MenuBar
        ' Finds the position of the Queries menu in the host's bar. The next assertion checks that
        ' Help sits directly after it.
        Dim i = Enumerable.Range(0, bar.Items.Count).First(Function(n) bar.Items(n).Name = "InteractiveAdvQueriesMenuBar")
        Assert.Equal("act-ui://com.act/application/menu/help", bar.Items(i + 1).Name)
        Dim items = Enumerable.Range(0, Menu.SubItems.Count).Select(Function(n) Menu.SubItems(n)).ToList()
        ' Three commands come first, then the bookmarks in list order. Missing is absent because
        ' its file was never written, while Managers, Services and AskTitle were.
        Assert.Equal({"Open Interactive Advanced Queries...", "Add Query To Menu...", "Arrange Menu...", "Managers", "Services", "AskTitle"}, items.Select(Function(x) x.Text))
        ' Index 3 is the first bookmark, Managers. Its BeginGroup is what draws the separating
        ' line.
        Assert.True(items(3).BeginGroup)
        ' The host shows it in its menu strip, a line before the first bookmark.
        Dim shown = CType(Fixture.App.MainMenuStrip.Items("InteractiveAdvQueriesMenuBar"), ToolStripMenuItem)
        Assert.Equal("Queries", shown.Text)
        ' In the menu strip the group line becomes its own ToolStripSeparator. That shifts
        ' Managers from index 3 of the sub-items to index 4 of the drop-down.
        Assert.IsType(Of ToolStripSeparator)(shown.DropDownItems(3))
        Assert.Equal("Managers", shown.DropDownItems(4).Text)
    End Sub

    <Fact>
    Public Sub BookmarkOpensTheContactListAndShowsTheContactsItsQueryFinds()
        ' The test starts on the contact detail view, so this also checks that running a contact
        ' query switches to the contact list.
        MenuItem("Managers").RaiseClick()
        Assert.Equal(ACTFunctions.ViewType.ContactList, ACTFunctions.GetCurrentViewType(Fixture.App))
        ' The Managers query is "Title contains Manager", which matches exactly one of the three
        ' contacts.
        Assert.Equal({"Allison Mikola"}, Contacts())
    End Sub

    <Fact>
    Public Sub BookmarkRunsNothingOnceTheTrialIsOver()
        ' The Using block disposes both registry keys once the test ends, including when an
        ' assertion fails.
        Using first = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"),
              last = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Classes\Software\Microsoft\Windows\CurrentVersion\")
            ' The values for code "0" record a first run 30 days ago and a last run now, so that
            ' the trial counts as over when the bookmark is clicked.
            first.SetValue(Crypto.EncryptString("FirstRun0"), Crypto.EncryptString(Now.AddDays(-30).ToString()))
            last.SetValue(Crypto.EncryptString("LastRun0"), Crypto.EncryptString(Now.ToString()))
            Dim tryEnabled = True
            Try
                ' The trial window is read before it is cancelled. Try must be disabled, and
                ' Cancel must leave the query unrun.
                Dialogs.Run("FormTrial", Sub(t)
                                             tryEnabled = Find(Of Button)(t, "btnTry").Enabled
                                             Find(Of Button)(t, "btnCancel").PerformClick()
                                         End Sub, Sub() MenuItem("Managers").RaiseClick())
            Finally
                ' The values are deleted in Finally so that later tests find no finished trial,
                ' even if the dialog never appeared and Run failed.
                first.DeleteValue(Crypto.EncryptString("FirstRun0"), False)
                last.DeleteValue(Crypto.EncryptString("LastRun0"), False)
            End Try
            Assert.False(tryEnabled)
            ' Three contacts means the contact list was not replaced by the query's result.
            Assert.Equal(3, Contacts().Length)
        End Using
    End Sub

    <Fact>
    Public Sub CompanyBookmarkRunsInTheCompanyListAlreadyShown()
        ' Showing the company list first checks that a company (.CRI) query runs in the list
        ' already shown.
        Fixture.App.ShowListView("Company")
        MenuItem("Services").RaiseClick()
        Assert.Equal(ACTFunctions.ViewType.CompanyList, ACTFunctions.GetCurrentViewType(Fixture.App))
        ' The Services query is "Industry is equal to Services", which two companies match.
        Assert.Equal({"Circle Services", "Westside Services"}, Fixture.App.ApplicationState.CurrentCompanyList.Select(Function(c) c.Name))
    End Sub

    <Fact>
    Public Sub BookmarkOfAFileGoneSinceTheMenuWasBuiltSaysSoAndRunsNothing()
        Dim path = QueriesHost.Query("Gone.QRI", QueriesHost.Item("TBL_CONTACT", "JOBTITLE", "contains", "Buyer"))
        ' The bookmark is added while the file still exists, so that LoadBar puts it on the menu.
        Plugin.BookmarkList.Add(New Bookmark With {.DisplayName = "Gone", .File = path})
        InteractiveAdvancedQueriesMenuBar.LoadBar()
        ' Deleting the file only after the menu is built gives the case where a bookmark's file
        ' disappears between building and clicking.
        IO.File.Delete(path)
        Dim said As String = Nothing
        ' MessageText reads the text that the box was given, captured while the box is open.
        Dialogs.Run("MessageBoxForm", Sub(b) said = MessageText(b), Sub() MenuItem("Gone").RaiseClick())
        Assert.Equal("Unable to locate the query file to run.", said)
        Assert.Equal(3, Contacts().Length)
    End Sub

    <Fact>
    Public Sub PromptAsksTheValueUnderItsFieldAndOperatorAndRemembersIt()
        Dim label As String = Nothing
        Dialogs.Run("frmPromptForValues", Sub(f)
                                              ' The one maroon label holds the field and operator
                                              ' in words, which is what the assertion below
                                              ' compares.
                                              label = f.Controls.OfType(Of Label)().Single(Function(l) l.ForeColor = Color.Maroon).Text
                                              ' AskTitle asks one value, shown in a single pick
                                              ' list. Single throws if there were none or more.
                                              f.Controls.OfType(Of Act.UI.PickList.BasePickListControl)().Single().Text = "Buyer"
                                              Find(Of Button)(f, "btnOK").PerformClick()
                                          End Sub, Sub() MenuItem("AskTitle").RaiseClick())
        Assert.Equal("Title is equal to:", label)
        ' "Title is equal to Buyer" matches just one contact.
        Assert.Equal({"Brian Dunn"}, Contacts())
        ' Asked again: the box holds the value given last; Cancel runs nothing.
        Fixture.App.UILookupManager.LookupAllContacts()
        Dim shown As String = Nothing
        Dialogs.Run("frmPromptForValues", Sub(f)
                                              shown = f.Controls.OfType(Of Act.UI.PickList.BasePickListControl)().Single().Text
                                              Find(Of Button)(f, "btnCancel").PerformClick()
                                          End Sub, Sub() MenuItem("AskTitle").RaiseClick())
        Assert.Equal("Buyer", shown)
        Assert.Equal(3, Contacts().Length)
        ' Not remembered once the preferences say so.
        Plugin.iniFile.SetKeyValue("Settings", "RememberValues", "False")
        ' The action clicks nothing; Run closes the window after reading it. Only the empty box is
        ' checked here.
        Dialogs.Run("frmPromptForValues", Sub(f) shown = f.Controls.OfType(Of Act.UI.PickList.BasePickListControl)().Single().Text, Sub() MenuItem("AskTitle").RaiseClick())
        Assert.Equal("", shown)
    End Sub

    <Fact>
    Public Sub ValueLeftBlankDropsItsCriterionKeepingItsParentheses()
        ' (Title = [asked] And Title = Buyer) Or Country = Canada: the first left blank.
        Dim path = QueriesHost.Query("Blank.QRI", QueriesHost.Item("TBL_CONTACT", "JOBTITLE", "IsEqualTo", Nothing, open:=1),
                                     QueriesHost.Item("TBL_CONTACT", "JOBTITLE", "IsEqualTo", "Buyer", "Or", close:=1),
                                     QueriesHost.Item("TBL_CONTACT", "BUSINESS_COUNTRYNAME", "IsEqualTo", "Canada", "Or"))
        ' Both a bookmark and a menu rebuild are needed before MenuItem can find "Blank".
        Plugin.BookmarkList.Add(New Bookmark With {.DisplayName = "Blank", .File = path})
        InteractiveAdvancedQueriesMenuBar.LoadBar()
        ' The contact list is shown so that the query's result replaces the list that Contacts
        ' reads.
        Fixture.App.ShowListView("Contact")
        ' An empty string typed into the only box leaves the asked value blank. The asked
        ' criterion carries the opening parenthesis and the Buyer criterion the closing one, so
        ' dropping the first must keep its parenthesis for the pair to stay balanced.
        Ask(Sub() MenuItem("Blank").RaiseClick(), "")
        Assert.Equal({"Allison Mikola", "Brian Dunn"}, Contacts().OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub ValueAskedForAFieldOfNoRecordTypeIsTypedInABoxAndLooksUp()
        ' Title contains Manager And Relationship is not equal to [asked]: no contact has one.
        Dim path = QueriesHost.Query("Relation.QRI", QueriesHost.Item("TBL_CONTACT", "JOBTITLE", "contains", "Manager"),
                                     QueriesHost.Item("TBL_CONTACT_CONTACT", "RELATIONSHIP", "IsNotEqualTo", Nothing))
        ' The asked criterion here is on the contact-to-contact table, not on a contact or company
        ' field. The test's name has its prompt be a typed box, which Ask fills as well as it
        ' fills a pick list.
        Plugin.BookmarkList.Add(New Bookmark With {.DisplayName = "Relation", .File = path})
        InteractiveAdvancedQueriesMenuBar.LoadBar()
        Fixture.App.ShowListView("Contact")
        ' As the existing comment says, no contact has a relationship, so "not equal to Partner"
        ' holds for all of them. The result is the Manager criterion alone.
        Ask(Sub() MenuItem("Relation").RaiseClick(), "Partner")
        Assert.Equal({"Allison Mikola"}, Contacts())
    End Sub

    <Fact>
    Public Sub YesNoValueAskedLooksUpTheRecordsTickedYesOrNoAndIsRemembered()
        Dim path = QueriesHost.Query("Customer.QRI", QueriesHost.Item("TBL_CONTACT", "CUSTOMER", "IsEqualTo", Nothing))
        Plugin.BookmarkList.Add(New Bookmark With {.DisplayName = "Customer", .File = path})
        InteractiveAdvancedQueriesMenuBar.LoadBar()
        ' The tick lambda runs the Customer bookmark and ticks the check box with the given text
        ' inside the single doublecheckboxes control of the prompt.
        Dim tick = Sub(box As String) Dialogs.Run("frmPromptForValues", Sub(f)
                                                                          Dim boxes = f.Controls.OfType(Of doublecheckboxes)().Single()
                                                                          boxes.Controls.OfType(Of CheckBox)().Single(Function(c) c.Text = box).Checked = True
                                                                          Find(Of Button)(f, "btnOK").PerformClick()
                                                                      End Sub, Sub() MenuItem("Customer").RaiseClick())
        tick("Yes")
        ' Ticking Yes finds the one contact marked as a customer.
        Assert.Equal({"Chris Huffman"}, Contacts())
        tick("No")
        ' Ticking No finds the other two contacts. The names are sorted because the list's order
        ' is not asserted.
        Assert.Equal({"Allison Mikola", "Brian Dunn"}, Contacts().OrderBy(Function(n) n))
        Dim ticked As Boolean() = Nothing
        ' A third run only reads the boxes, and Run closes the window afterwards. The ticks show
        ' what was remembered from the No answer.
        Dialogs.Run("frmPromptForValues", Sub(f)
                                              Dim boxes = f.Controls.OfType(Of doublecheckboxes)().Single()
                                              ticked = boxes.Controls.OfType(Of CheckBox)().Select(Function(c) c.Checked).ToArray()
                                          End Sub, Sub() MenuItem("Customer").RaiseClick())
        Assert.Equal({False, True}, ticked)
    End Sub

    ''' <summary>Right-clicks a bookmark (its menu shown) and runs the menu's command.</summary>
    Private Sub RightClick(ByVal bookmark As String, ByVal command As String)
        ' The right mouse-down on the bookmark must come first. The handler invoked next gets no
        ' arguments, so it can only act on the bookmark that this click left chosen.
        MenuItem(bookmark).RaiseMouseDown(Fixture.App, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
        ' The handler is looked up as a non-public shared method and invoked with no arguments, so
        ' every name passed in must be such a method taking none.
        GetType(InteractiveAdvancedQueriesMenuBar).GetMethod(command, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
    End Sub

    <Fact>
    Public Sub RightClickEditsOrDeletesTheBookmarkOrOpensItsQuery()
        Dialogs.Run("frmAddBookmark", Sub(f)
                                          ' The edit window opens showing the bookmark's file
                                          ' path.
                                          Assert.Equal(IO.Path.Combine(QueriesHost.Folder, "Services.CRI"), Find(Of TextBox)(f, "txtPath").Text)
                                          ' The spaces around the name are typed on purpose, since
                                          ' the assertion below expects them trimmed.
                                          Find(Of TextBox)(f, "txtName").Text = " Service firms "
                                          Find(Of CheckBox)(f, "chkBeginGroup").Checked = True
                                          Find(Of Button)(f, "btnOK").PerformClick()
                                      End Sub, Sub() RightClick("Services", "mnuEditBookmark_Click"))
        ' Index 1 of the standard list is Services, now renamed. The next two lines check that the
        ' menu and the saved list agree.
        Assert.Equal("Service firms", Plugin.BookmarkList(1).DisplayName)
        Assert.True(MenuItem("Service firms").BeginGroup)
        Assert.Equal("Service firms", BookmarkList.Load()(1).DisplayName)
        RightClick("Managers", "mnuDeleteBookmark_Click")
        Assert.DoesNotContain(Plugin.BookmarkList, Function(b) b.DisplayName = "Managers")
        Assert.DoesNotContain(Enumerable.Range(0, Menu.SubItems.Count), Function(n) Menu.SubItems(n).Text = "Managers")
        Dim rows As DataGridView = Nothing
        Dialogs.Run("frmQuery", Sub(f)
                                    rows = CType(f.Controls.OfType(Of DataGridView)().Single(), DataGridView)
                                    ' A .CRI file opens with the first combo box on Companies. The
                                    ' first row's cells 2 to 4 hold the column, the operator and
                                    ' the value.
                                    Assert.Equal("Companies", f.Controls.OfType(Of ComboBox)().First().Text)
                                    Assert.Equal({"Industry", "IsEqualTo", "Services"}, {rows.Rows(0).Cells(2).Value, rows.Rows(0).Cells(3).Value, rows.Rows(0).Cells(4).Value})
                                End Sub, Sub() RightClick("Service firms", "mnuEditQuery_Click"))
        ' Its question row: no value, asked.
        Dialogs.Run("frmQuery", Sub(f)
                                    rows = CType(f.Controls.OfType(Of DataGridView)().Single(), DataGridView)
                                    ' Cell 5 is the row's ask flag, which is set for AskTitle's
                                    ' criterion since it has no value of its own.
                                    Assert.True(CBool(rows.Rows(0).Cells(5).Value))
                                End Sub, Sub() RightClick("AskTitle", "mnuEditQuery_Click"))
    End Sub

    <Fact>
    Public Sub BookmarkDeletedStaysDeletedInTheSavedList()
        RightClick("Services", "mnuDeleteBookmark_Click")
        ' Loading the saved list again shows that the deletion was written out, not just made in
        ' memory.
        Assert.DoesNotContain(BookmarkList.Load(), Function(b) b.DisplayName = "Services")
    End Sub

    <Fact>
    Public Sub AddQueryToMenuAsksForAFileAndANameThenAddsAndSavesTheBookmark()
        Dim path = IO.Path.Combine(QueriesHost.Folder, "Managers.QRI")
        Dim said As New List(Of String)
        Dialogs.Run("frmAddBookmark", Sub(f)
                                          ' OK is clicked three times: with no file, with no name,
                                          ' and finally with both. Each of the first two clicks is
                                          ' wrapped in its own Run so that its message box is read
                                          ' and closed.
                                          Dim ok = Find(Of Button)(f, "btnOK")
                                          Dialogs.Run("MessageBoxForm", Sub(b) said.Add(MessageText(b)), Sub() ok.PerformClick())
                                          Find(Of TextBox)(f, "txtPath").Text = path
                                          ' The path is set both as the box's text and as its Tag,
                                          ' as a picked file would leave it.
                                          Find(Of TextBox)(f, "txtPath").Tag = path
                                          Dialogs.Run("MessageBoxForm", Sub(b) said.Add(MessageText(b)), Sub() ok.PerformClick())
                                          ' After the two refusals the window must still be open
                                          ' for the last OK to act on it.
                                          Assert.True(f.Visible)
                                          Find(Of TextBox)(f, "txtName").Text = "Managers again"
                                          ok.PerformClick()
                                      End Sub, Sub() MenuItem("Add Query To Menu...").RaiseClick())
        ' The messages come in the order of the missing items: the file first, then the name.
        Assert.Equal({"You need to select a Query file!", "You need to give a name to the bookmark!"}, said)
        Assert.Equal("Managers again", BookmarkList.Load().Last().DisplayName)
        Assert.Equal(path, Plugin.BookmarkList.Last().File)
        ' Clicking the new item both proves that the menu was rebuilt and runs the Managers query
        ' again.
        MenuItem("Managers again").RaiseClick()
        Assert.Equal({"Allison Mikola"}, Contacts())
    End Sub

    <Fact>
    Public Sub ArrangeMenuMovesOrDeletesBookmarksOnOKOnly()
        Dialogs.Run("frmArrange", Sub(f)
                                      Dim list = CType(f.Controls.OfType(Of ListBox)().Single(), ListBox)
                                      ' The first run deletes a bookmark but never clicks OK. Run
                                      ' then closes the window, and the count of 4 shows that
                                      ' nothing was applied.
                                      list.SelectedIndex = 0
                                      f.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Delete").PerformClick()
                                  End Sub, Sub() MenuItem("Arrange Menu...").RaiseClick())
        Assert.Equal(4, Plugin.BookmarkList.Count)
        Dialogs.Run("frmArrange", Sub(f)
                                      Dim list = CType(f.Controls.OfType(Of ListBox)().Single(), ListBox)
                                      ' Index 3 of the standard list is AskTitle, so Move Up puts
                                      ' it before Missing.
                                      list.SelectedIndex = 3
                                      f.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Move Up").PerformClick()
                                      f.Controls.OfType(Of Button)().Single(Function(b) b.Text = "OK").PerformClick()
                                  End Sub, Sub() MenuItem("Arrange Menu...").RaiseClick())
        Assert.Equal({"Managers", "Services", "AskTitle", "Missing"}, Plugin.BookmarkList.Select(Function(b) b.DisplayName))
        Assert.Equal({"Managers", "Services", "AskTitle", "Missing"}, BookmarkList.Load().Select(Function(b) b.DisplayName))
        ' Sub-item 5 comes after the three commands and Managers and Services, so it is AskTitle
        ' here.
        Assert.Equal("AskTitle", Menu.SubItems(5).Text)
    End Sub

    <Fact>
    Public Sub QueryWindowSavesItsRowsAsAQueryFileAndRunsThem()
        Dim file = IO.Path.Combine(QueriesHost.Folder, "Saved")
        Dialogs.Run("frmQuery", Sub(f)
                                    Dim rows = CType(f.Controls.OfType(Of DataGridView)().Single(), DataGridView)
                                    ' The cells are the join, left parentheses, column, operator,
                                    ' value, ask flag and right parentheses. The second row has no
                                    ' value and its flag set, so it is asked when run.
                                    rows.Rows.Add("Or", "0", "Title", "contains", "Manager", False, "0")
                                    rows.Rows.Add("And", "0", "Country", "IsEqualTo", Nothing, True, "0")
                                    ' The file dialog is answered with a path that has no
                                    ' extension. The check below reads the file with .QRI added.
                                    Dialogs.ChooseFile(file, Sub() f.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Save...").PerformClick())
                                    ' Run asks the one value, "United Kingdom", for the Country
                                    ' row, and the result is the two contacts checked after the
                                    ' window closes.
                                    Ask(Sub() f.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Run").PerformClick(), "United Kingdom")
                                End Sub, Sub() MenuItem("Open Interactive Advanced Queries...").RaiseClick())
        Assert.Equal({"Allison Mikola", "Brian Dunn"}, Contacts().OrderBy(Function(n) n))
        Dim saved = Plugin.GetCriteriasFromFile(file & ".QRI")
        Assert.Equal(2, saved.Count)
        ' Criterion 1 is the asked Country row. It was saved as a question, not as a fixed value.
        Assert.IsType(Of Plugin.PromptForValue)(saved(1).Value)
    End Sub

    <Fact>
    Public Sub PreferencesKeepTheSettingsInTheDatabaseIniOfTheDataFolderChosen()
        Dim folder = IO.Path.Combine(QueriesHost.Folder, "data")
        IO.Directory.CreateDirectory(folder)
        Dim before = Plugin.iniFile
        Try
            ' The Preferences window is only reached from the query window, so Run is nested: the
            ' outer Run opens frmQuery, the inner one answers frmPreferences.
            Dialogs.Run("frmQuery", Sub(q) Dialogs.Run("frmPreferences", Sub(f)
                                                                             Find(Of TextBox)(f, "txtDataFolder").Text = folder
                                                                             Find(Of CheckBox)(f, "chkAllUsers").Checked = False
                                                                             Find(Of CheckBox)(f, "chkRememberValues").Checked = False
                                                                             Find(Of Button)(f, "btnOK").PerformClick()
                                                                         End Sub, Sub() q.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Preferences...").PerformClick()),
                        Sub() MenuItem("Open Interactive Advanced Queries...").RaiseClick())
            ' The settings file is named after the core database with ".ini" and sits in the
            ' chosen folder.
            Dim ini = IO.File.ReadAllText(IO.Path.Combine(folder, ACTFunctions.GetCoreDatabaseName(Fixture.App) & ".ini"))
            Assert.Contains("RememberValues=False", ini)
            ' ShowMenu is written even though this test never touched it.
            Assert.Contains("ShowMenu=True", ini)
            Assert.Equal(folder, Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.DATA_FOLDER, ApplicationSettings.Location.CURRENT_USER))
        Finally
            ' The folder setting and Plugin.iniFile are put back, since the preferences move the
            ' settings to the new folder. Otherwise later constructors would write RememberValues
            ' to this test's ini.
            Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.DATA_FOLDER, ApplicationSettings.Location.CURRENT_USER)
            Plugin.iniFile = before
        End Try
    End Sub

    <Fact>
    Public Sub CriterionKeepsItsColumnOperatorJoinParenthesesAndQuestionThroughItsSavedForm()
        Dim column = Fixture.App.ActFramework.Lookups.GetCriteriaColumn("TBL_CONTACT", "JOBTITLE", True)
        ' A Criteria with two opening parentheses, one closing parenthesis and a question of index
        ' 3 is turned into a CriteriaItem and back. The assertion checks that each part survives
        ' both steps.
        Dim back = New CriteriaItem(New Criteria(LogicalOperator.Or, 2, 1, column, OperatorEnum.IsGreaterThan, New Plugin.PromptForValue(3))).ToACTCriteria()
        Assert.Equal({"JOBTITLE", "Or", "IsGreaterThan", "2", "1", "3"}, {back.Column.Column.Name, back.LogicalOperator.ToString(), back.Operator.ToString(), CStr(back.LeftParentheses), CStr(back.RightParentheses), CStr(CType(back.Value, Plugin.PromptForValue).Index)})
        ' A plain value is kept as text; a comparison it does not list is read by its name.
        Dim item = New CriteriaItem(New Criteria(LogicalOperator.And, 0, 0, column, OperatorEnum.IsEqualTo, "Buyer"))
        ' A fixed value is stored as one Value whose Type is "string" and whose DataItem is the
        ' text.
        Assert.Equal({"string", "Buyer"}, {item.Values(0).Type, item.Values(0).DataItem})
        item.Operator = "srHasPattern"
        Assert.Equal(OperatorEnum.srHasPattern, item.ToACTCriteria().Operator)
    End Sub

    <Fact>
    Public Sub OperatorsAreNamedInWordsInThePrompt()
        ' Display names are what the prompt's maroon label shows, as in "Title is equal to:".
        Assert.Equal({"starts with", "is greater or equal to", "contains"}, {Plugin.GetDisplayName(OperatorEnum.startsWith), Plugin.GetDisplayName(OperatorEnum.IsGreaterOrEqualTo), Plugin.GetDisplayName(OperatorEnum.contains)})
    End Sub
End Class
