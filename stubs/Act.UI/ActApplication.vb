' Stand-in for the host's Act.UI.ActApplication: the host's main window. It logs on to the stand-in
' database, shows "Connected Menus" as a menu bar and the current view's toolbar, runs the commands
' registered for their URNs, switches views and raises the host's events.
Namespace Act.UI
    Public Class ActApplication
        Inherits Form

        Public Shared Property Instance As ActApplication

        Public ReadOnly Property ActFramework As New Act.Framework.ActFramework()
        Public ReadOnly Property Explorer As New Explorer()
        Public ReadOnly Property ApplicationState As ApplicationState
        Public ReadOnly Property PADFileToOpen As String
        Public ReadOnly Property CurrentView As ActView

        Public Event AfterLogon As EventHandler
        Public Event BeforeLogoff As EventHandler
        Public Event ViewLoaded(ByVal sender As Object, ByVal e As ViewEventArgs)
        Public Event CurrentViewChanged As EventHandler
        Public Event CurrentContactChanged As EventHandler
        Public Event CurrentCompanyChanged As EventHandler
        Public Event CurrentGroupChanged As EventHandler
        Public Event CurrentOpportunityChanged As EventHandler
        ''' <summary>Raised when the row with the focus of the company (group) list view changes.</summary>
        Public Event CurrentListViewCompanyChanged As EventHandler
        Public Event CurrentListViewGroupChanged As EventHandler
        Public Event AfterLogoff As EventHandler
        ''' <summary>Raised when the main window closes, before the logoff.</summary>
        Public Event UIClosing As EventHandler
        ''' <summary>Raised when another panel (view) becomes the active one, with the panel's name.</summary>
        Public Event OnActivePanelChange(ByVal newPanel As String)

        Public ReadOnly Property UILayoutDesignerManager As New LayoutDesigner.UILayoutDesignerManager(Me)

        ''' <summary>The name of the current view's own interface, e.g. "Act.UI.IContactDetailView".</summary>
        Public ReadOnly Property CurrentViewName As String
            Get
                If CurrentView Is Nothing Then Return ""
                Dim own = CurrentView.GetType().GetInterfaces().Where(Function(i) i.Namespace = "Act.UI" AndAlso i IsNot GetType(IView)).ToList()
                Return own.FirstOrDefault(Function(i) Not own.Any(Function(o) o IsNot i AndAlso i.IsAssignableFrom(o)))?.FullName
            End Get
        End Property

        ''' <summary>The detail views by record type: Contact, Company, Group, Opportunity.</summary>
        Public ReadOnly Property DetailViews As New Dictionary(Of String, DetailView)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>The list views by record type: Contact, Company, Group, Opportunity.</summary>
        Public ReadOnly Property ListViews As New Dictionary(Of String, RecordListView)(StringComparer.OrdinalIgnoreCase) From {
            {"Contact", New ContactViews.ContactListView()}, {"Company", New Companies.Views.CompanyListView()},
            {"Group", New Groups.Views.GroupListView()}, {"Opportunity", New OpportunityView.OpportunityListView()}}

        ''' <summary>The task list view.</summary>
        Public ReadOnly Property TaskView As New ActivityViews.TaskView()

        Public ReadOnly Property UIContactManager As New UIContactManager(Me)
        Public ReadOnly Property UICompanyManager As New UICompanyManager(Me)
        Public ReadOnly Property UIGroupManager As New UIGroupManager(Me)
        Public ReadOnly Property UIOpportunityManager As New UIOpportunityManager(Me)
        Public ReadOnly Property UIActivityManager As New UIActivityManager(Me)
        Public ReadOnly Property UICorrespondenceManager As New UICorrespondenceManager(Me)
        Public ReadOnly Property UIEmailManager As New UIEmailManager()
        Public ReadOnly Property UILookupManager As New UILookupManager(Me)

        ''' <summary>The commands of the menus as bar items, each under its menu's name (Category); a click
        ''' runs the command.</summary>
        Public ReadOnly Property MenuToolbarManager As New DevComponents.DotNetBar.DotNetBarManager()
        ' The host's menu bar: the bar of the dock site "barTopDockSite" holds the menus ("&File" ...); the
        ' stand-in shows the menus as its menu strip and keeps this bar hidden.
        Private ReadOnly MenuBar As New DevComponents.DotNetBar.Bar()

        Private ReadOnly Commands As New Dictionary(Of String, CommandHandler)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly Menu As New MenuStrip() With {.Name = "MainMenu"}
        Private ReadOnly ToolBar As New ToolStrip() With {.Name = "ViewToolbar"}
        Private ReadOnly ViewHost As New Panel() With {.Dock = DockStyle.Fill} ' unnamed, as the host's view panel
        Private ReadOnly ViewBar As New Core.ViewBar()
        ''' <summary>The window's status bar "statusBar" and its two panels; add-ons insert panels of their own.</summary>
        Private ReadOnly StatusBar As New StatusBar() With {.Name = "statusBar", .ShowPanels = True}

        Public Sub New()
            Instance = Me
            _ApplicationState = New ApplicationState(Me)
            Text = "Host (stand-in)"
            Size = New Size(1000, 720)
            Controls.Add(ViewHost)
            StatusBar.Panels.AddRange({New StatusBarPanel With {.Name = "lookupPanel", .AutoSize = StatusBarPanelAutoSize.Spring}, New StatusBarPanel With {.Name = "userPanel", .AutoSize = StatusBarPanelAutoSize.Contents}})
            Controls.Add(StatusBar)
            Controls.Add(ViewBar)
            Controls.Add(ToolBar)
            Controls.Add(Menu)
            MainMenuStrip = Menu
            Dim menus = Explorer.CommandBarCollection("Connected Menus").ControlCollection
            For Each menuName In {"File", "Edit", "View", "Lookup", "Contacts", "Groups", "Companies", "Schedule", "Write", "Reports", "Tools", "Help"}
                menus.Add(New Core.CommandBarControl(menuName, "act-ui://com.act/application/menu/" & menuName.ToLowerInvariant()))
            Next
            menus("act-ui://com.act/application/menu/file").AddSubItem(New Core.CommandBarButton("Save", "Save", Nothing, "act-ui://com.act/application/menu/file/save", Nothing))
            For i As Integer = 0 To Explorer.CommandBarCollection.Count - 1
                AddHandler Explorer.CommandBarCollection(i).ControlCollection.Changed, Sub() ShowCommandBars()
            Next
            Dim menuSite As New DevComponents.DotNetBar.DockSite With {.Name = "barTopDockSite", .Visible = False}
            menuSite.Controls.Add(MenuBar)
            Controls.Add(menuSite)
            For Each c In menus
                MenuBar.Items.Add(New DevComponents.DotNetBar.ButtonItem(c.Urn, "&" & c.Caption))
            Next
            AddHandler MenuBar.LayoutRecalculated, Sub() ShowCommandBars()
            DetailViews.Add("Contact", New ContactViews.ContactDetailView())
            DetailViews.Add("Company", New Companies.Views.CompanyDetailView())
            DetailViews.Add("Group", New Groups.Views.GroupDetailView())
            DetailViews.Add("Opportunity", New OpportunityView.OpportunityDetailView())
            ' The detail views sit in the window from the start, hidden until shown, so the layout
            ' controls placed on them are in the window as the host's are.
            For Each view In DetailViews.Values
                view.Visible = False
                ViewHost.Controls.Add(view)
            Next
            ShowCommandBars()
            RegisterCommand("act-ui://com.act/application/menu/file/save", Sub(urn) TryCast(CurrentView, DetailView)?.SaveRecord())
            menus("act-ui://com.act/application/menu/schedule").AddSubItem(New Core.CommandBarButton("Activity...", "Activity...", Nothing, "act-ui://com.act/application/menu/schedule/activity", Nothing))
            RegisterCommand("act-ui://com.act/application/menu/schedule/activity", Sub(urn) ScheduleActivity())
            menus("act-ui://com.act/application/menu/contacts").AddSubItem(New Core.CommandBarButton("Record History...", "Record History...", Nothing, "act-ui://com.act/application/menu/contacts/recordhistory", Nothing))
            RegisterCommand("act-ui://com.act/application/menu/contacts/recordhistory", Sub(urn) RecordHistory())
            ' The new-record commands (New Opportunity in the Contacts menu), and the contact relationship window.
            For Each kind In {"Contact", "Company", "Group", "Opportunity"}
                Dim recordType = kind
                Dim menu = "act-ui://com.act/application/menu/" & If(kind = "Opportunity", "contacts", If(kind = "Company", "companies", kind.ToLowerInvariant() & "s"))
                menus(menu).AddSubItem(New Core.CommandBarButton("New " & kind, "New " & kind, Nothing, menu & "/new" & kind.ToLowerInvariant(), Nothing))
                RegisterCommand(menu & "/new" & kind.ToLowerInvariant(), Sub(urn) NewRecord(recordType))
            Next
            menus("act-ui://com.act/application/menu/contacts").AddSubItem(New Core.CommandBarButton("Relate Contact...", "Relate Contact...", Nothing, "act-ui://com.act/application/menu/contacts/relatecontact", Nothing))
            RegisterCommand("act-ui://com.act/application/menu/contacts/relatecontact", Sub(urn) RelateContact())
        End Sub

        ''' <summary>A new record of a type (Contact, Company, Group, Opportunity), stored and added to the
        ''' current list of its type, is made current in its detail view; then the list raises AddNewComplete.</summary>
        Public Sub NewRecord(ByVal recordType As String)
            Dim record As Act.Framework.MutableEntities.MutableEntity
            Select Case recordType
                Case "Contact" : record = ActFramework.Contacts.CreateContact()
                Case "Company" : record = ActFramework.Companies.CreateCompany()
                Case "Group" : record = ActFramework.Groups.CreateGroup()
                Case Else : record = ActFramework.Opportunities.CreateOpportunity()
            End Select
            record.Update()
            Dim list = CallByName(ApplicationState, "Current" & recordType & "List", CallType.Get)
            Dim index As Integer = list.AddNew(record)
            ShowDetailView(recordType)
            CallByName(ApplicationState, "Current" & recordType, CallType.Let, record)
            CType(list, Act.Shared.Collections.DataList).OnAddNewComplete(index)
        End Sub

        ''' <summary>Opens the relationship window for the current contact.</summary>
        Public Sub RelateContact()
            If ApplicationState.CurrentContact Is Nothing Then Return
            Using dialog As New Associations.AssociationDialog(ActFramework, ApplicationState.CurrentContact)
                dialog.ShowDialog(Me)
            End Using
        End Sub

        ''' <summary>Logs on to the database file; the current lists hold all its records.</summary>
        Public Sub LogOn(ByVal databasePath As String, ByVal userName As String, ByVal password As String)
            ' The host's version is its Act.UI's: that of the assembly of this window's class.
            ActFramework.HostVersion = [GetType]().Assembly.GetName().Version
            ActFramework.LogOn(databasePath, userName, password)
            _PADFileToOpen = IO.Path.GetFullPath(databasePath)
            ApplicationState.LoadAll(ActFramework)
            For Each view In DetailViews.Values
                view.LoadLayout(ActFramework)
            Next
            ' The host opens on the contact detail view: it is current at AfterLogon and while the
            ' layout's controls are made; its ViewLoaded follows (ShowDetailView).
            MakeCurrent(DetailViews("Contact"))
            RaiseEvent AfterLogon(Me, EventArgs.Empty)
        End Sub

        Public Sub LogOff()
            RaiseEvent BeforeLogoff(Me, EventArgs.Empty)
            ActFramework.LogOff()
            RaiseEvent AfterLogoff(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Shows the detail view of a record type and raises ViewLoaded and CurrentViewChanged.</summary>
        Public Sub ShowDetailView(ByVal recordType As String)
            ShowView(DetailViews(recordType))
        End Sub

        ''' <summary>Shows the list view of a record type with the current list of that type, its
        ''' current record selected, and raises ViewLoaded and CurrentViewChanged.</summary>
        Public Sub ShowListView(ByVal recordType As String)
            Dim view = ListViews(recordType)
            Dim current As Object = CallByName(ApplicationState, "Current" & recordType, CallType.Get)
            ' While the grid is filled and gets its window (where Mono moves its current row to the
            ' first), the current record stays; then its row is selected.
            view.Loading = True
            view.ShowList(CType(CallByName(ApplicationState, "Current" & recordType & "List", CallType.Get), IEnumerable(Of Act.Framework.MutableEntities.MutableEntity)))
            MakeCurrent(view)
            view.Loading = False
            For Each row As C1.Win.C1FlexGrid.Row In CType(view.Grid, DataGridView).Rows
                If row.DataSource Is current Then view.Grid.CurrentCell = row.Cells(0)
            Next
            OnViewLoaded(view)
        End Sub

        ''' <summary>The view of that name (its interface, "Act.UI.OpportunityView.OpportunityDetailView" ...) reads
        ''' its record again.</summary>
        Public Sub RefreshView(ByVal viewName As String)
            RefreshLoadedViews()
        End Sub

        ''' <summary>The views read their records again: each detail view shows its record's values as stored.</summary>
        Public Sub RefreshLoadedViews()
            For Each view In DetailViews.Values.Where(Function(v) v.ListComponent.MutableEntityList IsNot Nothing)
                CType(view.BindingContext(view.ListComponent.MutableEntityList), CurrencyManager).Refresh()
            Next
        End Sub

        ''' <summary>Shows the task list view and raises ViewLoaded and CurrentViewChanged.</summary>
        Public Sub ShowTaskList()
            TaskView.ShowActivities(ActFramework.Activities.GetActivities(Date.MinValue, Date.MaxValue.AddDays(-1)).Where(Function(a) Not a.IsCleared))
            ShowView(TaskView)
        End Sub

        Private Sub ShowView(ByVal view As ActView)
            MakeCurrent(view)
            OnViewLoaded(view)
        End Sub

        ''' <summary>Shows a view in front and makes it the current one.</summary>
        Private Sub MakeCurrent(ByVal view As ActView)
            ' Views shown before stay in the view panel, hidden, as the host keeps them (their
            ' toolbars can be found); the current one is in front.
            For Each shown As Control In ViewHost.Controls
                shown.Visible = False
            Next
            If Not ViewHost.Controls.Contains(view) Then ViewHost.Controls.Add(view)
            view.Visible = True
            view.BringToFront()
            _CurrentView = view
            ShowCommandBars()
            ViewBar.ShowTitle(CType(view, IView).InterfaceDisplayName)
        End Sub

        ''' <summary>Raises ViewLoaded (and LayoutLoaded for a detail view) and CurrentViewChanged.</summary>
        Private Sub OnViewLoaded(ByVal view As ActView)
            RaiseEvent ViewLoaded(Me, New ViewEventArgs(view))
            Dim detail = TryCast(view, DetailView)
            If detail IsNot Nothing Then ApplicationState.OnLayoutLoaded(New LayoutDesigner.LayoutFileInfo(CType([Enum].Parse(GetType(LayoutDesigner.LayoutType), detail.RecordType), LayoutDesigner.LayoutType), detail.LayoutName))
            RaiseEvent CurrentViewChanged(Me, EventArgs.Empty)
            RaiseEvent OnActivePanelChange(view.Name)
        End Sub

        ''' <summary>Registers the command's handler; True once it is registered.</summary>
        Public Function RegisterCommand(ByVal urn As String, ByVal handler As CommandHandler, Optional ByVal type As RegisterType = RegisterType.None) As Boolean
            If Commands.ContainsKey(urn) AndAlso type <> RegisterType.OverWrite Then
                Commands(urn) = CType([Delegate].Combine(Commands(urn), handler), CommandHandler)
            Else
                Commands(urn) = handler
            End If
            Return True
        End Function

        ''' <summary>Opens the schedule dialog on the current contact's first activity.</summary>
        Public Sub ScheduleActivity()
            Dim activity = ActFramework.Activities.GetActivitiesForContact(ApplicationState.CurrentContact, Nothing).FirstOrDefault()
            If activity Is Nothing Then Return
            Using dialog As New SchedDialogOwnerEdit(activity)
                dialog.ShowDialog(Me)
            End Using
        End Sub

        ''' <summary>Opens the insert-note window for the current contact.</summary>
        Public Sub InsertNote()
            Using dialog As New Global.Act.UI.Notes.NuInsertNoteDialog(Me, ApplicationState.CurrentContact)
                dialog.ShowDialog(Me)
            End Using
        End Sub

        ''' <summary>Opens the record-history dialog for a new history of the current contact, now.</summary>
        Public Sub RecordHistory()
            Dim contacts = If(ApplicationState.CurrentContact Is Nothing, Nothing, ActFramework.Contacts.GetContactAsContactList(ApplicationState.CurrentContact))
            Using dialog As New History.NuRecordHistoryDialog(contacts, Me, ActFramework.CurrentUser.ID, Nothing, Now, TimeSpan.Zero, False)
                dialog.ShowDialog(Me)
            End Using
        End Sub

        Public Sub RevokeCommand(ByVal urn As String)
            Commands.Remove(urn)
        End Sub

        ''' <summary>Runs the command of the URN.</summary>
        Public Sub ExecuteCommand(ByVal urn As String)
            RunCommand(urn)
        End Sub

        ''' <summary>Runs the command registered for a URN, as a click on its menu item does.</summary>
        Public Function RunCommand(ByVal urn As String) As Boolean
            Dim handler As CommandHandler = Nothing
            If Not Commands.TryGetValue(urn, handler) Then Return False
            handler(urn)
            Return True
        End Function

        Friend Sub OnCurrentContactChanged()
            RaiseEvent CurrentContactChanged(Me, EventArgs.Empty)
        End Sub

        Friend Sub OnCurrentRecordChanged(ByVal recordType As String)
            Select Case recordType
                Case "Company" : RaiseEvent CurrentCompanyChanged(Me, EventArgs.Empty)
                Case "Group" : RaiseEvent CurrentGroupChanged(Me, EventArgs.Empty)
                Case "Opportunity" : RaiseEvent CurrentOpportunityChanged(Me, EventArgs.Empty)
            End Select
        End Sub

        Friend Sub OnCurrentListViewRecordChanged(ByVal recordType As String)
            If recordType = "Company" Then RaiseEvent CurrentListViewCompanyChanged(Me, EventArgs.Empty)
            If recordType = "Group" Then RaiseEvent CurrentListViewGroupChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>The window goes with the host's session: a database still open is closed.</summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso ActFramework.IsLoggedOn Then ActFramework.LogOff()
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>Under Mono a modal window's ShowDialog sets every other open form's Enabled to False, and
        ''' to True when it closes, which repaints this window and its layouts and raises their
        ''' EnabledChanged at each modal round trip. On the host's platform a modal window disables the main
        ''' window natively, its Enabled, layouts and events untouched; nothing else here sets it.</summary>
        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        End Sub

        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            RaiseEvent UIClosing(Me, EventArgs.Empty)
            If ActFramework.IsLoggedOn Then LogOff()
            MyBase.OnFormClosing(e)
        End Sub

        Private Sub ShowCommandBars()
            ' The menus shown before go with their drop-downs, each a window of its own under X.
            For Each item In Menu.Items.OfType(Of ToolStripMenuItem)().Where(Function(i) i.HasDropDownItems).ToList()
                item.DropDown.Dispose()
            Next
            Menu.Items.Clear()
            For Each c In Explorer.CommandBarCollection("Connected Menus").ControlCollection
                Menu.Items.Add(MakeItem(Of ToolStripMenuItem)(c))
            Next
            ' The menus add-ons put on the menu bar itself, in their place on it.
            For i = 0 To MenuBar.Items.Count - 1
                If Not Menu.Items.ContainsKey(MenuBar.Items(i).Name) Then Menu.Items.Insert(Math.Min(i, Menu.Items.Count), MenuOf(MenuBar.Items(i)))
            Next
            While MenuToolbarManager.Items.Count > 0
                MenuToolbarManager.Items.RemoveAt(0)
            End While
            For Each c In Explorer.CommandBarCollection("Connected Menus").ControlCollection
                For Each s In c.SubItems
                    MenuToolbarManager.Items.Add(MakeBarItem(s, c.Caption))
                Next
            Next
            ' The host's own items of the record-history and insert-note commands, by their short names.
            Dim historyItem As New DevComponents.DotNetBar.ButtonItem("act-ui://recordhistory", "Record History...")
            AddHandler historyItem.Click, Sub() RecordHistory()
            MenuToolbarManager.Items.Add(historyItem)
            Dim noteItem As New DevComponents.DotNetBar.ButtonItem("act-ui://insertnote", "Insert Note...")
            AddHandler noteItem.Click, Sub() InsertNote()
            MenuToolbarManager.Items.Add(noteItem)
            ToolBar.Items.Clear()
            Dim bar = If(TypeOf CurrentView Is DetailView, CType(CurrentView, DetailView).RecordType & " Detail Toolbar", If(TypeOf CurrentView Is RecordListView, CType(CurrentView, RecordListView).RecordType & " List Toolbar", Nothing))
            If bar Is Nothing OrElse Explorer.CommandBarCollection(bar) Is Nothing Then Return
            For Each c In Explorer.CommandBarCollection(bar).ControlCollection
                ToolBar.Items.Add(MakeItem(Of ToolStripButton)(c))
            Next
        End Sub

        ''' <summary>A menu item showing a bar item and its sub-items (a line before those that begin a
        ''' group); its click and mouse buttons go to the bar item.</summary>
        Private Function MenuOf(ByVal item As DevComponents.DotNetBar.BaseItem) As ToolStripMenuItem
            Dim menuItem As New ToolStripMenuItem(item.Text) With {.Name = item.Name}
            AddHandler menuItem.Click, Sub() item.RaiseClick()
            AddHandler menuItem.MouseDown, Sub(s, e) item.RaiseMouseDown(menuItem.Owner, e)
            Dim button = TryCast(item, DevComponents.DotNetBar.ButtonItem)
            For j = 0 To If(button Is Nothing, 0, button.SubItems.Count) - 1
                If button.SubItems(j).BeginGroup Then menuItem.DropDownItems.Add(New ToolStripSeparator())
                menuItem.DropDownItems.Add(MenuOf(button.SubItems(j)))
            Next
            Return menuItem
        End Function

        Private Function MakeBarItem(ByVal c As Core.CommandBarControl, ByVal category As String) As DevComponents.DotNetBar.ButtonItem
            Dim item As New DevComponents.DotNetBar.ButtonItem(c.Urn, c.Caption) With {.Category = category}
            For Each s In c.SubItems
                item.SubItems.Add(MakeBarItem(s, category))
            Next
            If c.Urn IsNot Nothing Then AddHandler item.Click, Sub() RunCommand(c.Urn)
            Return item
        End Function

        Private Function MakeItem(Of T As {ToolStripItem, New})(ByVal c As Core.CommandBarControl) As ToolStripItem
            Dim item As New T With {.Text = c.Caption, .ToolTipText = c.ToolTip, .Image = c.Icon, .Enabled = c.Enabled, .Visible = c.Visible, .Name = c.Urn}
            Dim menuItem = TryCast(item, ToolStripMenuItem)
            If menuItem IsNot Nothing Then
                For Each s In c.SubItems
                    menuItem.DropDownItems.Add(MakeItem(Of ToolStripMenuItem)(s))
                Next
            End If
            If c.Urn IsNot Nothing Then AddHandler item.Click, Sub() RunCommand(c.Urn)
            Return item
        End Function
    End Class
End Namespace
