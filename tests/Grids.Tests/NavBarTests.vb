' 079 CompGroupNavBar: the navigation bar on the company and group views steps through the records
' with "n of m", with or without divisions and subgroups, and keeps list and detail in step.
<Assembly: TestCollectionOrderer("Grids.Tests.CollectionsByName", "Grids.Tests")>

''' <summary>Runs the test collections by name, so that 079's ("Grids") comes before "Host": the add-on
''' keeps the host's bars from the first main window of the process, as it does in the host.</summary>
Public Class CollectionsByName
    Implements ITestCollectionOrderer

    Public Function OrderTestCollections(ByVal collections As IEnumerable(Of Xunit.Abstractions.ITestCollection)) As IEnumerable(Of Xunit.Abstractions.ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return collections.OrderBy(Function(c) c.DisplayName, StringComparer.Ordinal)
    End Function
End Class

<Collection("Grids")>
Public Class NavBarTests
    Implements IClassFixture(Of HostFixture)

    Private ReadOnly F As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        F = fixture
    End Sub

    ''' <summary>The toolbar of a detail view ("Company") or list view ("Company List").</summary>
    Private Function Bar(ByVal view As String) As DevComponents.DotNetBar.Bar
        Dim v As Control = If(view.EndsWith(" List"), CType(F.App.ListViews(view.Split(" "c)(0)), Control), F.App.DetailViews(view))
        Return v.Controls("barTopDockSite").Controls.OfType(Of DevComponents.DotNetBar.Bar)().Single(Function(b) b.Name.EndsWith("Toolbar"))
    End Function

    Private Shared Function Item(ByVal bar As DevComponents.DotNetBar.Bar, ByVal name As String) As DevComponents.DotNetBar.BaseItem
        Return bar.GetItem(name & "FenmelixNavigator")
    End Function

    ''' <summary>Shows a view as a user in trial: the add-on asks the licence check on each view it
    ''' puts its bar on.</summary>
    Private Sub Show(ByVal view As Action)
        Dialogs.InTrial(view)
    End Sub

    <Fact>
    Public Sub CompanyBarStepsThroughTheCompaniesWithOrWithoutDivisions()
        Dim state = F.App.ApplicationState
        Show(Sub() F.App.ShowDetailView("Company"))
        Dim companyBar = Bar("Company")
        ' The bar walks the host's current company list.
        Assert.Equal({"Demo Corp", "Circle Services", "Westside Services"}, state.CurrentCompanyList.Select(Function(c) c.Name))
        Item(companyBar, "First").RaiseClick()
        Assert.Equal("Demo Corp", state.CurrentCompany.Name)
        Assert.Equal("1  of 3", Item(companyBar, "Position").Text.Trim())
        Assert.False(Item(companyBar, "Previous").Enabled)
        Item(companyBar, "Next").RaiseClick()
        Assert.Equal("Circle Services", state.CurrentCompany.Name)
        Assert.Equal("2  of 3", Item(companyBar, "Position").Text.Trim())
        Item(companyBar, "Last").RaiseClick()
        Assert.Equal("Westside Services", state.CurrentCompany.Name)
        Assert.Equal("3  of 3", Item(companyBar, "Position").Text.Trim())
        Assert.False(Item(companyBar, "Next").Enabled)
        ' Without divisions the bar walks the top-level companies only, by name; with them again,
        ' the divisions come back.
        Item(companyBar, "Mode1").RaiseClick()
        Assert.Equal({"Circle Services", "Demo Corp"}, state.CurrentCompanyList.Select(Function(c) c.Name))
        Assert.Equal("Circle Services", state.CurrentCompany.Name)
        Assert.Equal("1  of 2", Item(companyBar, "Position").Text.Trim())
        Item(companyBar, "Mode1").RaiseClick()
        Assert.Equal({"Circle Services", "Demo Corp", "Westside Services"}, state.CurrentCompanyList.Select(Function(c) c.Name))
        ' A company outside the walked list (a division, shown from elsewhere) brings back every company
        ' by name, divisions included.
        Item(companyBar, "Mode1").RaiseClick()
        Dim westside = F.App.ActFramework.Companies.GetCompanies(Nothing).Cast(Of Act.Framework.Companies.Company)().Single(Function(c) c.Name = "Westside Services")
        F.App.UICompanyManager.ShowCompany(westside)
        Assert.Equal({"Circle Services", "Demo Corp", "Westside Services"}, state.CurrentCompanyList.Select(Function(c) c.Name))
        Assert.Equal("3  of 3", Item(companyBar, "Position").Text.Trim())
        Assert.Equal("checked", Item(companyBar, "Mode1").Tag)
        Assert.False(Item(companyBar, "Next").Enabled)
    End Sub

    <Fact>
    Public Sub GroupBarStepsThroughTheGroupsWithOrWithoutSubgroups()
        Dim state = F.App.ApplicationState
        Show(Sub() F.App.ShowDetailView("Group"))
        Dim groupBar = Bar("Group")
        Item(groupBar, "Last").RaiseClick()
        Assert.Equal(state.CurrentGroupList.Count, state.CurrentGroupList.IndexOf(state.CurrentGroup) + 1)
        Assert.False(Item(groupBar, "Last").Enabled)
        Item(groupBar, "Previous").RaiseClick()
        Assert.Equal(state.CurrentGroupList.Count - 1 & "  of " & state.CurrentGroupList.Count, Item(groupBar, "Position").Text.Trim())
        ' A group shown through the application, not the bar, sets the buttons for its place too.
        F.App.UIGroupManager.ShowGroup(state.CurrentGroupList(state.CurrentGroupList.Count - 1))
        Assert.False(Item(groupBar, "Next").Enabled)
        ' The subgroup "Key Accounts" (of "Customers") goes and comes back, the list by name; tagged
        ' by the user in the list, it goes as well.
        state.CurrentGroupList.TaggedItems.Add(F.App.ActFramework.Groups.GetGroups(Nothing).Cast(Of Act.Framework.Groups.Group)().Single(Function(g) g.Name = "Key Accounts"))
        Item(groupBar, "Mode1").RaiseClick()
        Assert.Equal({"Customers", "Newsletter", "Vendors"}, state.CurrentGroupList.Select(Function(g) g.Name))
        Assert.Equal("1  of 3", Item(groupBar, "Position").Text.Trim())
        Item(groupBar, "Mode1").RaiseClick()
        Assert.Equal({"Customers", "Key Accounts", "Newsletter", "Vendors"}, state.CurrentGroupList.Select(Function(g) g.Name))
    End Sub

    <Fact>
    Public Sub ListSelectionAndDetailPositionStayInStep()
        Dim state = F.App.ApplicationState
        ' The window on screen, as a user has it: the list's grid gets a window of its own.
        F.App.Show()
        Show(Sub() F.App.ShowDetailView("Company"))
        Dim companyBar = Bar("Company")
        Item(companyBar, "First").RaiseClick()
        Item(companyBar, "Next").RaiseClick()
        Dim second = state.CurrentCompany
        ' The list selects the detail's company and counts with it.
        Show(Sub() F.App.ShowListView("Company"))
        Dim grid = F.App.ListViews("Company").Grid
        Assert.Equal(2, grid.Selection.TopRow)
        Assert.Same(second, state.CurrentCompany)
        Dim listBar = Bar("Company List")
        Assert.Equal("2 of 3", Item(listBar, "Position").Text)
        Item(listBar, "Next").RaiseClick()
        Assert.Equal("3 of 3", Item(listBar, "Position").Text)
        Assert.False(Item(listBar, "Last").Enabled)
        Dim third = CType(grid.Rows(3).DataSource, Act.Framework.Companies.Company)
        Assert.NotSame(second, third)
        ' Back in the detail view, the company picked in the list is shown at its place.
        Show(Sub() F.App.ShowDetailView("Company"))
        Assert.Same(third, state.CurrentCompany)
        Assert.Equal("3  of 3", Item(companyBar, "Position").Text.Trim())
        ' Shown again, the list keeps the company of the detail view.
        Show(Sub() F.App.ShowListView("Company"))
        Assert.Same(third, state.CurrentCompany)
        Assert.Equal("3 of 3", Item(listBar, "Position").Text)
    End Sub

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal display As IntPtr) As IntPtr
    Private Declare Function XQueryTree Lib "libX11.so.6" (ByVal display As IntPtr, ByVal w As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
    Private Declare Function XFree Lib "libX11.so.6" (ByVal data As IntPtr) As Integer
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer

    ''' <summary>The top-level windows of the display, which the window monitors' GetForegroundWindow
    ''' (the user32 stand-in) walks at each look.</summary>
    Private Shared Function TopLevelWindows() As Integer
        Dim display = XOpenDisplay(IntPtr.Zero)
        Dim root, parent, children As IntPtr, count As Integer
        XQueryTree(display, XDefaultRootWindow(display), root, parent, children, count)
        XFree(children)
        XCloseDisplay(display)
        Return count
    End Function

    ''' <summary>The views switched through as a user does, the window on screen, the group list among them.</summary>
    Private Sub SwitchViews()
        ModalWindows.Answer(Sub()
                                For Each view In {"Group", "Group List", "Contact", "Company", "Company List", "Contact"}
                                    If view.EndsWith(" List") Then F.App.ShowListView(view.Split(" "c)(0)) Else F.App.ShowDetailView(view)
                                    Application.DoEvents()
                                Next
                            End Sub, New Dictionary(Of String, Action(Of Form)) From {{"FormTrialSubscription", Sub(t) Find(Of Button)(t, "btnTry").PerformClick()}})
    End Sub

    <Fact>
    Public Sub ViewSwitchesLeaveNoWindowsBehind()
        F.App.Show()
        SwitchViews()
        Dim before = TopLevelWindows()
        For i = 1 To 4
            SwitchViews()
        Next
        ' The host's menus leave none (hundreds before); add-ons' own menus and tips leave a few.
        Assert.InRange(TopLevelWindows() - before, -50, 60)
    End Sub

    <Fact>
    Public Sub GroupListSelectionAndDetailPositionStayInStep()
        Dim state = F.App.ApplicationState
        Show(Sub() F.App.ShowDetailView("Group"))
        Dim groupBar = Bar("Group")
        Item(groupBar, "First").RaiseClick()
        Item(groupBar, "Next").RaiseClick()
        Show(Sub() F.App.ShowListView("Group"))
        Dim grid = F.App.ListViews("Group").Grid
        Assert.Equal(2, grid.Selection.TopRow)
        Dim listBar = Bar("Group List")
        Dim count = grid.Rows.Count - 1
        Assert.Equal("2 of " & count, Item(listBar, "Position").Text)
        Item(listBar, "Previous").RaiseClick()
        Assert.Equal("1 of " & count, Item(listBar, "Position").Text)
        Assert.False(Item(listBar, "Previous").Enabled)
        Dim first = CType(grid.Rows(1).DataSource, Act.Framework.Groups.Group)
        Show(Sub() F.App.ShowDetailView("Group"))
        Assert.Same(first, state.CurrentGroup)
        Assert.Equal("1  of " & count, Item(groupBar, "Position").Text.Trim())
    End Sub
End Class
