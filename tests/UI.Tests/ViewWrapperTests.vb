' 001 Fenmelix.UI and 111 Fenmelix.ActUI: wrappers built on the running host find its views, panels,
' tabs, list option bars and field controls; HideMenuItem's separator rule; the trace logs.
<Collection("Host")>
Public Class ViewWrapperTests
    Implements IClassFixture(Of HostFixture)

    ''' <summary>
    ''' The host fixture shared by this class's tests; views they show and menu items they hide stay
    ''' in place for the next test.
    ''' </summary>
    Private ReadOnly F As HostFixture

    Public Sub New(ByVal fixture As HostFixture)
        F = fixture
    End Sub

    ''' <summary>The field descriptor of a field name, of its record type's class.</summary>
    Private Function Field(ByVal name As String) As Object
        Dim fw = F.App.ActFramework
        ' The prefix picks the framework manager; any name that is neither a contact nor a company
        ' field goes to the group manager.
        If name.StartsWith("TBL_CONTACT") Then Return fw.Contacts.GetContactFieldDescriptor(name)
        If name.StartsWith("TBL_COMPANY") Then Return fw.Companies.GetCompanyFieldDescriptor(name)
        Return fw.Groups.GetGroupFieldDescriptor(name)
    End Function

    <Fact>
    Public Sub UIWrappersFindDetailViewsPanelsTabsFieldControlsAndListOptionBars()
        F.App.ShowDetailView("Contact")
        ' These wrappers take the application, not a view, so the wanted view has to be shown
        ' first.
        Dim cv As New Fenmelix.UI.clsContactView(F.App)
        Assert.Same(F.App.DetailViews("Contact"), cv.View)
        ' LayoutControl finds the control that shows a field from the field's descriptor; its
        ' concrete type is compared by full name.
        Assert.Equal("Act.UI.PickList.NuPicklistControl", CObj(cv.TopPanel.LayoutControl(Field("TBL_CONTACT.JOBTITLE"))).GetType().FullName)
        Assert.Equal("Tabs", cv.TabControl.Name)
        ' The contact view may have more than one user tab, while the company and group views have
        ' exactly one each.
        Assert.NotEmpty(cv.UsersTab)
        F.App.ShowDetailView("Company")
        Dim cyv As New Fenmelix.UI.clsCompanyView(F.App)
        Assert.Same(F.App.DetailViews("Company"), cyv.View)
        Assert.NotNull(cyv.TopPanel.LayoutControl(Field("TBL_COMPANY.INDUSTRY")))
        Assert.Single(cyv.UsersTab)
        F.App.ShowDetailView("Group")
        Dim gv As New Fenmelix.UI.clsGroupView(F.App)
        Assert.Same(F.App.DetailViews("Group"), gv.View)
        Assert.NotNull(gv.TopPanel.LayoutControl(Field("TBL_GROUP.NAME")))
        Assert.Same(F.App.DetailViews("Group").Tabs, gv.TabControl)
        Assert.Single(gv.UsersTab)
        F.App.ShowListView("Contact")
        Dim lv As New Fenmelix.UI.clsContactListView(F.App)
        Assert.Same(F.App.ListViews("Contact").Grid, lv.Grid)
        Assert.Equal("findContainer", lv.OptionBar.LookForTextbox.Name)
        Assert.Equal("item_336", lv.OptionBar.OptionsButton.Name)
        F.App.ShowListView("Company")
        Assert.Equal("includeSubCompaniesContainer", New Fenmelix.UI.clsCompanyListView(F.App).OptionBar.IncludeDivisionsCheckbox.Name)
        F.App.ShowListView("Group")
        Assert.Equal("includeSubGroupsContainer", New Fenmelix.UI.clsGroupListView(F.App).OptionBar.IncludeSubGroupsCheckbox.Name)
        F.App.ShowTaskList()
        Assert.Equal("selectUserButton", New Fenmelix.UI.clsTaskListView(F.App).OptionBar.SelectUsersButton.Name)
    End Sub

    <Fact>
    Public Sub ActUIWrappersFindDetailViewsPanelsTabsFieldControlsAndListOptionBars()
        F.App.ShowDetailView("Contact")
        Dim cv As New Fenmelix.ActUI.ContactDetailsView(F.App)
        Assert.Same(F.App.DetailViews("Contact"), cv.View)
        Assert.NotNull(cv.TopPanel.LayoutControl(Field("TBL_CONTACT.ID_STATUS")))
        ' The notes tab is the first page of the contact view's tab control.
        Assert.Equal("notesTab", cv.TabControl.TabPages(0).Name)
        Assert.Single(cv.UsersTab)
        ' A documents tab without the library page of the expected type is searched itself.
        Assert.Same(cv.TabControl.TabPages("libraryTab"), cv.DocumentsTab.Page)
        F.App.ShowDetailView("Company")
        Dim cyv As New Fenmelix.ActUI.CompanyDetailsView(F.App)
        Assert.Same(F.App.DetailViews("Company"), cyv.View)
        Assert.NotNull(cyv.TopPanel.LayoutControl(Field("TBL_COMPANY.NAME")))
        Assert.Same(F.App.DetailViews("Company").Tabs, cyv.TabControl)
        Assert.Single(cyv.UsersTab)
        Assert.Same(cyv.TabControl.TabPages("libraryTab"), cyv.DocumentsTab.Page)
        F.App.ShowDetailView("Group")
        Dim gv As New Fenmelix.ActUI.GroupDetailsView(F.App)
        Assert.Same(F.App.DetailViews("Group"), gv.View)
        Assert.NotNull(gv.TopPanel.LayoutControl(Field("TBL_GROUP.NAME")))
        Assert.Same(F.App.DetailViews("Group").Tabs, gv.TabControl)
        Assert.Single(gv.UsersTab)
        Assert.Same(gv.TabControl.TabPages("libraryTab"), gv.DocumentsTab.Page)
        F.App.ShowListView("Contact")
        Assert.Equal("tagAllButton", New Fenmelix.ActUI.ContactListView(F.App).OptionBar.TagAllButton.Name)
        F.App.ShowListView("Company")
        Dim cylv As New Fenmelix.ActUI.CompanyListView(F.App)
        Assert.Same(F.App.ListViews("Company").Grid, cylv.Grid)
        Assert.Equal("includeSubCompaniesContainer", cylv.OptionBar.IncludeDivisionsCheckbox.Name)
        F.App.ShowListView("Group")
        Dim glv As New Fenmelix.ActUI.GroupListView(F.App)
        Assert.Same(F.App.ListViews("Group").Grid, glv.Grid)
        Assert.Equal("item_336", glv.OptionBar.OptionsButton.Name)
        ' The opportunity list's filter area is not in a "panelTop": no filter bar, and no error.
        F.App.ShowListView("Opportunity")
        Dim olv As New Fenmelix.ActUI.OpportunityView(F.App)
        Assert.Same(F.App.ListViews("Opportunity"), olv.View)
        Assert.Null(olv.FilterBar)
        F.App.ShowTaskList()
        Assert.Equal("dateComboBox", New Fenmelix.ActUI.TasklistView(F.App).OptionBar.DateDropdown.Name)
    End Sub

    ''' <summary>The visible texts of the detail layout's context menu.</summary>
    Private Function Shown(ByVal menu As ContextMenu) As String
        Return String.Join("|", menu.MenuItems.Cast(Of MenuItem)().Where(Function(m) m.Visible).Select(Function(m) m.Text.Replace("&", "")))
    End Function

    <Fact>
    Public Sub HideMenuItemHidesTheSeparatorItWouldStrandAndWritesTheTraceLog()
        F.App.ShowDetailView("Contact")
        Dim menu = F.App.DetailViews("Contact").PanelDetail.ContextMenu
        ' Every item is made visible again so earlier hiding on the shared host does not change
        ' what is seen here.
        menu.MenuItems.Cast(Of MenuItem)().ToList().ForEach(Sub(m) m.Visible = True)
        Dim panel = New Fenmelix.ActUI.ContactDetailsView(F.App).TopPanel
        ' A middle item between an item and a separator leaves both.
        panel.HideMenuItem("record history")
        Assert.Equal("Cut|Copy|Paste|-|Schedule Activity...|-|Properties...", Shown(menu))
        ' Between two separators the one before goes with it.
        panel.HideMenuItem("schedule activity")
        Assert.Equal("Cut|Copy|Paste|-|Properties...", Shown(menu))
        ' The last item takes the separator before it; the first item the one after it (none here).
        Dim uiPanel = New Fenmelix.UI.clsContactView(F.App).TopPanel
        ' A wrapper from the other library hides items in the same host menu, so both wrappers'
        ' hiding adds up, and a lower-case name still matches "Properties...".
        uiPanel.HideMenuItem("properties")
        Assert.Equal("Cut|Copy|Paste", Shown(menu))
        ' Cut is the first item and Copy follows it, so no separator is hidden with it.
        panel.HideMenuItem("cut")
        Assert.Equal("Copy|Paste", Shown(menu))
        ' Each wrapper library writes its own trace log in the host's Plugins folder.
        Assert.Contains("Found", IO.File.ReadAllText(Application.StartupPath & "\Plugins\Fenmelix\UI.Trace.log"))
        Assert.Contains("AppName: Fenmelix.ACT.UI", IO.File.ReadAllText(Application.StartupPath & "\Plugins\Fenmelix\Fenmelix.UI.Trace.log"))
    End Sub

    <Fact>
    Public Sub ATraceLogMadeWithTracingOffWritesNoFile()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "Fenmelix.UI.TracingOff.log")
        ' File.Delete does not throw for a missing file, so the check starts with no file.
        IO.File.Delete(path)
        ' The last argument turns tracing off, so Write must not create the file.
        Dim log As New Fenmelix.UI.clsTraceLog(path, "Fenmelix.ACT.UI", "2.1.0", False)
        log.Write("a line")
        Assert.False(IO.File.Exists(path))
    End Sub
End Class
