' 119 SubGroupOrDivisionTreeview: the sub-groups of the current group (the launcher places it on the
' group layout), or the divisions of the current company, with their contact counts, filled on a
' thread of its own; a double-click opens a node's record, its menu looks up the node's contacts.
Imports Act.Framework.Groups
Imports Act.Framework.Companies

''' <summary>
''' Shares the collection's one PackHost; each test restores the group, company and contact state it
''' changes.
''' </summary>
<Collection("PackControls")>
Public Class SubGroupOrDivisionTreeviewTests
    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal launched As PackHost)
        Fixture = launched.Host
        TrialUsed(Nothing)
        ' Every test starts on the Group detail view, where the launcher places the tree.
        Fixture.App.ShowDetailView("Group")
    End Sub

    Private ReadOnly Property Tree As TreeView
        Get
            ' Cast to TreeView for the standard members; the tree's own properties, such as
            ' ShowContactCount, are reached through CObj.
            Return CType(Fixture.LayoutControl("Fenmelix.SubGroupOrDivisionTreeview.Component.SubGroupOrDivisionTreeview"), TreeView)
        End Get
    End Property

    Private Function Group(ByVal name As String) As Group
        ' Single throws unless exactly one group of the current list has that name.
        Return Fixture.App.ApplicationState.CurrentGroupList.Cast(Of Group)().Single(Function(g) g.Name = name)
    End Function

    ''' <summary>The node texts, children indented, once the tree's thread has filled it for the record made current.</summary>
    Private Function Filled(ByVal tree As TreeView, ByVal makeCurrent As Action) As String()
        ' Making a record current starts the tree filling on its own thread.
        makeCurrent()
        ' Fails if the tree is still empty after five seconds.
        Assert.True(WaitFor(Function() tree.Nodes.Count > 0))
        ' A condition that never holds makes WaitFor pump messages for 0.3 seconds, giving the
        ' thread time to add the remaining nodes.
        WaitFor(Function() False, 0.3)
        ' Flattens the tree depth-first, indenting each level two more spaces: a node "A" with a
        ' child "B" gives "A", "  B".
        Dim all As Func(Of TreeNodeCollection, String, IEnumerable(Of String)) = Function(nodes, indent) nodes.Cast(Of TreeNode)().SelectMany(Function(n) {indent & n.Text}.Concat(all(n.Nodes, indent & "  ")))
        Return all(tree.Nodes, "").ToArray()
    End Function

    ''' <summary>The tree filled for the group made current (after another one when it already is).</summary>
    Private Function ShowGroup(ByVal name As String) As String()
        Dim state = Fixture.App.ApplicationState
        ' When the group is already current, the tree is first filled for another group
        ' ("Newsletter", or "Vendors" when "Newsletter" is asked), so setting the wanted group is
        ' a change that refills the tree.
        If state.CurrentGroup?.Name = name Then Filled(Tree, Sub() state.CurrentGroup = Group(If(name = "Vendors", "Newsletter", "Vendors")))
        Return Filled(Tree, Sub() state.CurrentGroup = Group(name))
    End Function

    Private Function MenuItem(ByVal name As String, Optional ByVal owner As TreeView = Nothing) As MenuItem
        owner = If(owner, Tree)
        ' Reads a non-public menu property of the tree by name, such as "mnuHelp".
        Return CType(owner.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(owner), MenuItem)
    End Function

    <Fact>
    Public Sub ShowsTheSubGroupsOfTheCurrentGroupWithTheirContactCounts()
        ' One sub-group holding one contact, its count shown in parentheses.
        Assert.Equal({"Key Accounts (1)"}, ShowGroup("Customers"))
        Assert.True(Tree.ShowLines)
    End Sub

    <Fact>
    Public Sub AGroupWithoutSubGroupsShowsSoWithoutLinesAndCountsCanBeLeftOut()
        Assert.Equal({"(No sub-group found)"}, ShowGroup("Newsletter"))
        Assert.False(Tree.ShowLines)
        ' Turns counts off for the check below; Finally turns them back on.
        CObj(Tree).ShowContactCount = False
        Try
            Assert.Equal({"Key Accounts"}, ShowGroup("Customers"))
        Finally
            CObj(Tree).ShowContactCount = True
        End Try
    End Sub

    <Fact>
    Public Sub OnACompanyLayoutShowsTheDivisionsOfTheCurrentCompanyAndLooksUpNoneWithoutContacts()
        Dim view = Fixture.App.DetailViews("Company")
        ' A second tree of the same type on the Company layout, where it lists the current
        ' company's divisions.
        Dim divisions = CType(Activator.CreateInstance(Tree.GetType()), TreeView)
        Fixture.App.ShowDetailView("Company")
        view.PlaceLayoutControl(divisions)
        Try
            Dim companies = Fixture.App.ApplicationState.CurrentCompanyList.Cast(Of Company)()
            Assert.Equal({"Westside Services (0)"}, Filled(divisions, Sub() Fixture.App.ApplicationState.CurrentCompany = companies.Single(Function(c) c.Name = "Circle Services")))
            divisions.SelectedNode = divisions.Nodes(0)
            ' Runs the context menu's OnPopup so its handler enables or disables items before they
            ' are read.
            GetType(ContextMenu).GetMethod("OnPopup", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(divisions.ContextMenu, {EventArgs.Empty})
            ' Lookup is disabled for a division with zero contacts.
            Assert.False(MenuItem("mnuCreateContactLookup", divisions).Enabled)
            Assert.Equal({"(No division found)"}, Filled(divisions, Sub() Fixture.App.ApplicationState.CurrentCompany = companies.Single(Function(c) c.Name = "Demo Corp")))
        Finally
            ' Removed and disposed even on failure; the next test's constructor returns to the
            ' Group view.
            view.PanelDetail.Controls.Remove(divisions)
            divisions.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub DoubleClickOpensTheGroupOfTheNode()
        ShowGroup("Customers")
        Tree.SelectedNode = Tree.Nodes(0)
        ' Calls the protected OnDoubleClick, as a double-click on the selected node would.
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Tree, {EventArgs.Empty})
        Assert.Equal("Key Accounts", Fixture.App.ApplicationState.CurrentGroup.Name)
        Assert.Same(Fixture.App.DetailViews("Group"), Fixture.App.CurrentView)
    End Sub

    <Fact>
    Public Sub LookupContactsMakesTheNodesContactsByCompanyAndLastNameTheContactList()
        Dim state = Fixture.App.ApplicationState
        Dim before = state.CurrentContactList
        Dim keyAccounts = Group("Key Accounts")
        ' Adds every contact of the current list to the sub-group, so the lookup has several
        ' contacts to order.
        keyAccounts.AppendStaticContacts(before)
        Try
            ShowGroup("Customers")
            Tree.SelectedNode = Tree.Nodes(0)
            MenuItem("mnuCreateContactLookup").PerformClick()
            ' The lookup replaces the contact list with the node's contacts, sorted by company and
            ' then last name, and switches to the contact list view.
            Assert.Equal({"Circle Services|Dunn", "Demo Corp|Huffman", "Demo Corp|Mikola"}, state.CurrentContactList.Cast(Of Act.Framework.Contacts.Contact)().Select(Function(c) c.Fields("TBL_CONTACT.COMPANYNAME", True) & "|" & c.Fields("TBL_CONTACT.LASTNAME", True)))
            Assert.Equal("Act.UI.IContactListView", Fixture.App.CurrentViewName)
        Finally
            ' Puts the group back to only the first contact of the earlier list, the single
            ' contact that the count test expects.
            keyAccounts.SetStaticContacts(Fixture.App.ActFramework.Contacts.GetContactsByID(Nothing, {before(0).ID}))
            state.SetCurrentContactList(before, Nothing)
            Fixture.App.ShowDetailView("Group")
        End Try
    End Sub

    <Fact>
    Public Sub HelpOffersOnlineHelpAndAboutTheRegistration()
        ' The tree's own menu holds Lookup Contacts, a separator and the Help submenu.
        Assert.Equal({"Lookup Contacts", "-", "Help"}, Texts(Tree.ContextMenu.MenuItems))
        Assert.Equal({"Online help", "-", "About..."}, Texts(MenuItem("mnuHelp").MenuItems))
        Assert.Equal({"FormAboutReg"}, Shown(Sub() MenuItem("mnuAbout").PerformClick()))
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverTheTreeOnlySaysSo()
        TrialUsed(22)
        Try
            ' With the trial over, the tree shows this one node and no groups.
            Assert.Equal({"Trial version expired. Right-click to register."}, ShowGroup("Newsletter"))
        Finally
            TrialUsed(Nothing)
        End Try
    End Sub
End Class
