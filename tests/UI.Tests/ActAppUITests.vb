' 066 Fenmelix.ActAppUI: wrappers built on the running host's views find their tabs, field controls,
' grids and tool strips, filter panels, status options and toolbar items; the menu separator rule.
Imports Fenmelix.ActAppUI
Imports Fenmelix.ACTExpo

<Collection("Host")>
Public Class ActAppUITests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly F As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        F = fixture
    End Sub

    ''' <summary>
    ''' Reduces field controls to the type names of the controls they wrap, so the asserts compare
    ''' kinds and order instead of instances.
    ''' </summary>
    Private Function Names(ByVal list As IEnumerable(Of FieldControl)) As String()
        Return list.Select(Function(c) c.Control.GetType().Name).ToArray()
    End Function

    <Fact>
    Public Sub DetailsViewFindsTabsAndFieldControlsByKind()
        ' Showing the view first makes it the host's CurrentView, which each wrapper here is built
        ' from.
        F.App.ShowDetailView("Company")
        Dim cv As New CompanyDetailsView(F.App.CurrentView)
        Assert.Same(F.App.DetailViews("Company").Tabs, cv.TabControl)
        Assert.Same(F.App.DetailViews("Company").PanelDetail, cv.PanelDetail)
        Assert.Equal(ACTFunctions.TableType.Company, cv.Type)
        Assert.Equal({"userFieldsTab"}, cv.NotSystemTabPages.Select(Function(t) t.Name))
        ' With one page outside SystemTabPages, the page count must equal SystemTabPages plus one,
        ' so every other page is a system page.
        Assert.Equal(CType(cv.SystemTabPages, TabPage()).Length + 1, cv.TabControl.TabPages.Count)
        Dim texts = cv.TextFieldList.Count
        Assert.True(texts > 1)
        Assert.Equal({"CompanyCheckBox"}, Names(cv.CheckboxFieldList))
        ' Several kinds: the text controls, then the check boxes; a kind with none adds nothing, first too.
        Dim both = cv({FieldControl.Type.SingleControl, FieldControl.Type.PictureControl, FieldControl.Type.CheckboxControl})
        ' The indexer takes an array of kinds and joins their lists in the order given, so the
        ' check box comes after all the text controls.
        Assert.Equal(texts + 1, both.Count)
        Assert.Equal("CompanyCheckBox", Names(both).Last())
        Assert.Equal({"CompanyCheckBox"}, Names(cv({FieldControl.Type.PictureControl, FieldControl.Type.CheckboxControl})))
        ' ControlByType finds the grid on the contacts page by its full type name; Assert.Same
        ' checks that the wrapper returns that very instance.
        Assert.Same(SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", cv.TabControl.TabPages("contactsTab")), cv.ContactsTab.TheGrid)
        F.App.ShowDetailView("Contact")
        Dim ctv As New ContactDetailsView(F.App.CurrentView)
        ' CObj makes the call late-bound, so FieldDescriptor is reached on whatever concrete
        ' control type is there; this needs Option Strict Off.
        Assert.Contains("Title", ctv.TextFieldList.Select(Function(c) CStr(CObj(c.Control).FieldDescriptor.DisplayName)))
        ' Every text field on the contact view is a pick list control, so Distinct leaves a single
        ' name.
        Assert.Equal({"NuPicklistControl"}, Names(ctv.TextFieldList).Distinct())
        Assert.Equal({"ContactCheckBox"}, Names(ctv.CheckboxFieldList))
        ' The full ordered list is asserted, so a fifth memo control or a different control type
        ' fails the test.
        Assert.Equal({"ContactMemoControl", "ContactMemoControl", "ContactMemoControl", "ContactMemoControl"}, Names(ctv.MemoFieldList))
        ' The groups tab's grid and companies tool strip are told apart by the names of their
        ' parents.
        Assert.Equal("groupsCtrl", ctv.GroupsTab.GroupGrid.Parent.Name)
        Assert.Equal("companiesCtrl", ctv.GroupsTab.CompanyToolstrip.Parent.Name)
        F.App.ShowDetailView("Group")
        ' The first text field of the group view is the name field, whose display name is "Group".
        Assert.Equal("Group", New GroupDetailsView(F.App.CurrentView).ListOfTextFields().Select(Function(c) CObj(c.Control).FieldDescriptor.DisplayName).First())
    End Sub

    <Fact>
    Public Sub TabWrappersFindTheGridAndToolStripOfTheirPage()
        F.App.ShowDetailView("Contact")
        Dim cv As New ContactDetailsView(F.App.CurrentView)
        ' The page is taken straight from the host's own tab control, so the wrappers' results are
        ' checked against a separate path.
        Dim history = F.App.DetailViews("Contact").Tabs.TabPages("historyTab")
        ' As in the host, they sit on the tab's own page control, two levels below the tab page.
        Assert.Same(history, cv.HistoryTab.TheGrid.Parent.Parent)
        Assert.Same(history, cv.HistoryTab.Toolstrip.Parent.Parent)
        ' Two wrappers over the same page must return the same tool strip instance.
        Assert.Same(cv.HistoryTab.Toolstrip, cv.HistoryActTab.Toolstrip)
        Assert.Equal("notesTab", cv.NotesTab.TheGrid.Parent.Parent.Name)
        Assert.Equal("notesTab", cv.NotesActTab.TheGrid.Parent.Parent.Name)
        Assert.Equal("contactAssociationTab", cv.RelationshipsActTab.Toolstrip.Parent.Parent.Name)
        ' A pair for each page holding a grid, the user tab left out.
        Dim pairs = cv.GridToolStripPairs()
        ' One page, the user fields tab, yields no pair, so a new contact page without a grid
        ' would break this count.
        Assert.Equal(cv.TabControl.TabPages.Count - 1, pairs.Count)
        Assert.DoesNotContain(pairs, Function(p) p.Name = "userFieldsTab")
        ' Single also fails if two pairs share the name.
        Assert.Same(cv.HistoryTab.Toolstrip, pairs.Single(Function(p) p.Name = "historyTab").Toolstrip)
    End Sub

    <Fact>
    Public Sub ListViewsFindTheirGridFilterPanelAndUserButton()
        F.App.ShowTaskList()
        Dim tasks As New TaskListView(F.App.CurrentView)
        Assert.Equal("selectUserButton", tasks.FilterPanel.SelectUserButton.Name)
        ' IsType checks the exact type, so the button must be a ToolStripButton, not a derived
        ' type.
        Assert.IsType(Of ToolStripButton)(tasks.FilterPanel.SelectUserButton)
        ' The task list view has exactly one grid and tool strip pair, named after the view.
        Assert.Equal("TaskView", tasks.GridToolStripPairs().Single().Name)
        F.App.ShowListView("Opportunity")
        Dim opps As New OpportunityListView(F.App.CurrentView)
        Assert.Equal("filterArenaControl", opps.FilterPanel.SelectUserButton.Parent.Name)
        Assert.Same(F.App.ListViews("Opportunity").Grid, opps.ActFlexGrid)
        Dim pair = opps.GridToolStripPairs().Single()
        Assert.Equal("OpportunityListView", pair.Name)
        ' The pair's grid is the same instance that the list view wrapper exposes.
        Assert.Same(opps.ActFlexGrid, pair.Grid)
        F.App.ShowListView("Contact")
        ' The report wrapper also works on the contact list and finds the grid the host itself
        ' reports.
        Assert.Same(F.App.ListViews("Contact").Grid, New ReportListView(F.App.CurrentView).ActFlexGrid)
    End Sub

    <Fact>
    Public Sub OpportunityDetailsViewFindsEachStatusOption()
        F.App.ShowDetailView("Opportunity")
        Dim ov As New OpportunityDetailsView(F.App.CurrentView)
        ' Each caption is parsed by name into the host's status enum; the radio button found for
        ' it must carry the same text and sit directly in the status group.
        For Each status In {"Open", "Won", "Lost", "Inactive"}
            Dim radio As RadioButton = ov.GetStatusRadioButton([Enum].Parse(GetType(Act.Framework.Opportunities.OpportunityStatus), status))
            Assert.Equal(status, radio.Text)
            Assert.Same(ov.StatusGroup, radio.Parent)
        Next
    End Sub

    <Fact>
    Public Sub ToolbarFindsAViewBarsItemByItsExactName()
        F.App.ShowListView("Contact")
        Dim bar As New Toolbar(SearchLayout.ControlByType("DevComponents.DotNetBar.Bar", F.App.CurrentView))
        Assert.Equal("Tag All", bar.GetItem("tagAllButton").Text)
        ' Lookup is case-sensitive: a name differing only in its first letter finds nothing.
        Assert.Null(bar.GetItem("TagAllButton"))
        ' A toolbar built on no bar returns Nothing instead of throwing.
        Assert.Null(New Toolbar(Nothing).GetItem("tagAllButton"))
    End Sub

    ''' <summary>The visible texts of a menu.</summary>
    Private Function Shown(ByVal menu As Menu) As String
        ' Hidden items are left out, which is how hiding is observed; ampersands mark access keys
        ' and are stripped so that "&Cut" compares as "Cut".
        Return String.Join("|", menu.MenuItems.Cast(Of MenuItem)().Where(Function(m) m.Visible).Select(Function(m) m.Text.Replace("&", "")))
    End Function

    <Fact>
    Public Sub HideMenuItemHidesTheItemOfTheHostsContextMenuAndTheSeparatorItWouldStrand()
        F.App.ShowDetailView("Contact")
        Dim menu = F.App.DetailViews("Contact").PanelDetail.ContextMenu
        ' Every item is made visible first, so hiding done in other tests on the shared host does
        ' not leak in; the same line at the end restores the menu.
        menu.MenuItems.Cast(Of MenuItem)().ToList().ForEach(Sub(m) m.Visible = True)
        Menus.HideMenuItem(menu, "schedule activity", False)
        ' With True, "record" matches a caption by part of its text; the search text is lower
        ' case, so matching ignores case.
        Menus.HideMenuItem(menu, "record", True)
        Assert.Equal("Cut|Copy|Paste|-|Properties...", Shown(menu))
        menu.MenuItems.Cast(Of MenuItem)().ToList().ForEach(Sub(m) m.Visible = True)
    End Sub

    <Fact>
    Public Sub HideMenuItemSeparatorRule()
        ' A caption of "-" makes a separator.
        Dim menu As New ContextMenu((From t In {"Open", "-", "Cut", "Copy", "-", "Paste", "-", "Exit"} Select New MenuItem(t)).ToArray())
        ' Open gets a submenu of its own, so hiding inside it can be checked apart from the top
        ' level.
        menu.MenuItems(0).MenuItems.Add("Recent")
        menu.MenuItems(0).MenuItems.Add("-")
        ' Between an item and a separator: the separator stays.
        Menus.HideMenuItem(menu, "copy", False)
        Assert.Equal("Open|-|Cut|-|Paste|-|Exit", Shown(menu))
        ' Between two separators: the one before goes with it.
        Menus.HideMenuItem(menu, "paste", False)
        Assert.Equal("Open|-|Cut|-|Exit", Shown(menu))
        ' The last item takes the separator before it, the first the one after it.
        Menus.HideMenuItem(menu, "exi", True)
        ' "exi" matches Exit only because partial matching is on; Exit is the last item, so the
        ' separator before it is hidden too.
        Assert.Equal("Open|-|Cut", Shown(menu))
        ' A submenu item is hidden alone.
        Menus.HideMenuItem(menu, "recent", False)
        Assert.Equal("-", Shown(menu.MenuItems(0)))
        ' Open is now first, so the separator after it goes with it, leaving only Cut; Open's own
        ' submenu separator does not count.
        Menus.HideMenuItem(menu, "open", False)
        Assert.Equal("Cut", Shown(menu))
        ' Without partial text the caption must match whole.
        Menus.HideMenuItem(menu, "cu", False)
        Assert.Equal("Cut", Shown(menu))
    End Sub
End Class
