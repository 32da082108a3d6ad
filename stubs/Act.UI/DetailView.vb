' Part of the stand-in for the host's Act.UI: the common base of the record detail views (contact,
' company, group, opportunity). The top panel "PanelDetail" holds the record's layout, where the
' host places layout controls; "Tabs" holds the view's tabs.
Namespace Act.UI
    Public MustInherit Class DetailView
        Inherits ActView

        Public ReadOnly Property PanelDetail As New Designer.Controls.Panel With {.Name = "PanelDetail", .Dock = DockStyle.Fill, .AutoScroll = True}
        Public ReadOnly Property Tabs As TabControl = New TabPage.ActTabControl With {.Name = "Tabs", .Dock = DockStyle.Fill}
        ''' <summary>The panel "panelTabs" below the layout, holding "Tabs".</summary>
        Public ReadOnly Property PanelTabs As New Panel With {.Name = "panelTabs", .Dock = DockStyle.Bottom, .Height = 160}

        ''' <summary>The Documents tab: the record's attached documents.</summary>
        Friend ReadOnly Documents As DocumentsTab

        ''' <summary>The record type the layout shows: "Contact", "Company", "Group" or "Opportunity".</summary>
        Public MustOverride ReadOnly Property RecordType As String

        ''' <summary>The layout's list component: the record list the view shows, which the layout's controls bind to.</summary>
        Public ReadOnly Property ListComponent As Act.Framework.ComponentModel.MutableEntityListComponent

        Protected Sub New()
            Dock = DockStyle.Fill
            ' The view's own binding context: its position in a list is the record the layout shows.
            BindingContext = New BindingContext()
            ' By the view's kind, as RecordType (set by the derived view) is not set yet.
            Select Case True
                Case TypeOf Me Is IContactDetailView : _ListComponent = New Act.Framework.ComponentModel.ContactListComponent()
                Case TypeOf Me Is ICompanyDetailView : _ListComponent = New Act.Framework.ComponentModel.CompanyListComponent()
                Case TypeOf Me Is IGroupDetailView : _ListComponent = New Act.Framework.ComponentModel.GroupListComponent()
                Case Else : _ListComponent = New Act.Framework.ComponentModel.MutableEntityListComponent()
            End Select
            Controls.Add(PanelDetail)
            PanelTabs.Controls.Add(Tabs)
            Controls.Add(PanelTabs)
            ' The view's toolbar ("Contact Detail Toolbar", ...) in the dock site above the layout; a click
            ' on one of its buttons runs the command registered under the button's name.
            Dim bar As New DevComponents.DotNetBar.Bar With {.Name = Me.GetType().Name.Replace("DetailView", "") & " Detail Toolbar"}
            AddHandler bar.ItemClick, Sub(item, e) ActApplication.Instance?.RunCommand(CType(item, DevComponents.DotNetBar.BaseItem).Name)
            Dim dockSite As New DevComponents.DotNetBar.DockSite With {.Name = "barTopDockSite", .Dock = DockStyle.Top, .Height = 28}
            dockSite.Controls.Add(bar)
            Controls.Add(dockSite)
            ' The host's system tabs of the view (by the view's type, as RecordType is not set yet).
            Dim pages = "notesTab:Notes historyTab:History activitiesTab:Activities opportunityTab:Opportunities"
            If Me.GetType().Name.StartsWith("Contact") Then
                pages &= " groupsTab:Groups/Companies secondaryTab:Secondary_Contacts contactAssociationTab:Relationships"
            Else
                pages = "contactsTab:Contacts " & pages
            End If
            For Each page In (pages & " libraryTab:Documents").Split(" "c)
                Tabs.TabPages.Add(New TabPage.ActTabPage(page.Split(":"c)(0), page.Split(":"c)(1).Replace("_", " ")))
            Next
            ' The Opportunities tab's grid is the host's "theGrid", with its context menu: the record's
            ' opportunities, a row each, read again when the view shows another record or is shown.
            Opportunities = CType(Tabs.TabPages("opportunityTab").Controls.Find("grid", True)(0), Act.Shared.Windows.Forms.ActFlexGrid)
            Opportunities.Name = "theGrid"
            Opportunities.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            For Each c In {"Name:Opportunity Name", "Stage:Stage", "Status:Status", "ProductTotal:Total", "EstimatedCloseDate:Est. Close Date"}
                Opportunities.Columns.Add(c.Split(":"c)(0), c.Split(":"c)(1))
            Next
            AddHandler VisibleChanged, Sub() If Visible Then FillOpportunities()
            Opportunities.ContextMenu = New ContextMenu({New MenuItem("&New Opportunity...", Sub() ActApplication.Instance?.NewRecord("Opportunity"))})
            If Tabs.TabPages.ContainsKey("groupsTab") Then
                Tabs.TabPages("groupsTab").Controls.Clear()
                For Each part In {"companiesCtrl", "groupsCtrl"}
                    Dim ctrl As New Panel With {.Name = part, .Dock = If(part = "groupsCtrl", DockStyle.Left, DockStyle.Fill), .Width = 300}
                    ctrl.Controls.Add(New Act.Shared.Windows.Forms.ActFlexGrid With {.Dock = DockStyle.Fill, .ReadOnly = True})
                    ctrl.Controls.Add(New ToolStrip())
                    Tabs.TabPages("groupsTab").Controls.Add(ctrl)
                Next
            End If
            Documents = New DocumentsTab(Me)
            ' A tab of the layout's own (a user tab) and the layout's context menu.
            Tabs.TabPages.Add(New System.Windows.Forms.TabPage("User Fields") With {.Name = "userFieldsTab"})
            PanelDetail.ContextMenu = New ContextMenu((From t In {"Cu&t", "&Copy", "&Paste", "-", "&Schedule Activity...", "&Record History...", "-", "&Properties..."} Select New MenuItem(t)).ToArray())
        End Sub

        Private ReadOnly Opportunities As Act.Shared.Windows.Forms.ActFlexGrid

        ''' <summary>Reads the Opportunities tab's grid: the opportunities of the record the view shows.</summary>
        Private Sub FillOpportunities()
            Dim fw = ActApplication.Instance?.ActFramework
            If fw Is Nothing OrElse Not fw.IsLoggedOn OrElse RecordType = "Opportunity" Then Return
            Dim record = TryCast(CallByName(ActApplication.Instance.ApplicationState, "Current" & RecordType, CallType.Get), Act.Framework.MutableEntities.MutableEntity)
            If record IsNot Nothing Then Opportunities.DataSource = CallByName(fw.Opportunities, "GetOpportunitiesBy" & RecordType, CallType.Method, record.ID, Nothing)
        End Sub

        ''' <summary>The name of the layout the view shows; Nothing until it is loaded.</summary>
        Public ReadOnly Property LayoutName As String

        ''' <summary>Shows another layout of the record type (the same fields, under the layout's name).</summary>
        Friend Sub ShowLayout(ByVal name As String)
            _LayoutName = name
        End Sub

        ''' <summary>Loads the view's layout: a label and a field control for each field of its record
        ''' type, bound to the record the view shows.</summary>
        Friend Sub LoadLayout(ByVal framework As Act.Framework.ActFramework)
            If LayoutName IsNot Nothing Then Return
            Dim fields As IEnumerable(Of Act.Framework.ComponentModel.DBFieldDescriptor) = {}
            Select Case RecordType
                Case "Contact" : fields = framework.Contacts.GetContactFieldDescriptors()
                Case "Company" : fields = framework.Companies.GetCompanyFieldDescriptors()
                Case "Group" : fields = framework.Groups.GetGroupFieldDescriptors()
            End Select
            Dim y = PanelDetail.Controls.Cast(Of Control)().Select(Function(c) c.Bottom).DefaultIfEmpty(0).Max() + 8
            ' Picture fields get no box here: the layout controls that show pictures show them.
            For Each f In fields.Where(Function(x) x.FieldType <> "Picture")
                Dim kind = If(f.FieldType = "Memo", "Memo", If(f.FieldType = "YesNo", "YesNo", ""))
                Dim field As Control = Nothing
                Select Case RecordType & kind
                    Case "Contact" : field = New PickList.NuPicklistControl(f)
                    Case "ContactMemo" : field = New Act.Framework.ComponentModel.ContactMemoControl(f)
                    Case "ContactYesNo" : field = New Act.Framework.ComponentModel.ContactCheckBox(f)
                    Case "Company" : field = New PickList.CompanyPickListControl(f)
                    Case "CompanyMemo" : field = New Act.Framework.ComponentModel.CompanyMemoControl(f)
                    Case "CompanyYesNo" : field = New Act.Framework.ComponentModel.CompanyCheckBox(f)
                    Case "Group" : field = New PickList.GroupPickListControl(f)
                    Case "GroupMemo" : field = New Act.Framework.ComponentModel.GroupMemoControl(f)
                    Case "GroupYesNo" : field = New Act.Framework.ComponentModel.GroupCheckBox(f)
                End Select
                PanelDetail.Controls.Add(New Designer.Controls.Label With {.Text = f.DisplayName, .Location = New Point(8, y + 3), .Width = 110})
                field.Location = New Point(124, y)
                field.Width = 300
                PanelDetail.Controls.Add(field)
                CType(CObj(field).CurrentBinder, Act.Framework.ComponentModel.FieldControlBinding).Bind(ListComponent)
                y = field.Bottom + 6
            Next
            _LayoutName = RecordType & " Layout"
        End Sub

        ''' <summary>Reads the record again: its list raises a reset, which the layout's controls take as
        ''' their record's events, as after the host reloads it.</summary>
        Public Overrides Sub RefreshView()
            If ListComponent.MutableEntityList IsNot Nothing Then CType(BindingContext(ListComponent.MutableEntityList), CurrencyManager).Refresh()
            MyBase.RefreshView()
        End Sub

        ''' <summary>Places a layout control below those already there.</summary>
        Public Sub PlaceLayoutControl(ByVal control As Control)
            Dim bottom = PanelDetail.Controls.Cast(Of Control)().Select(Function(c) c.Bottom).DefaultIfEmpty(0).Max()
            If control.Width < 40 Then control.Width = 200
            control.Location = New Point(8, bottom + 8)
            PanelDetail.Controls.Add(control)
            ' The layout designer names a placed element "New <friendly name><n>", n counting those of its type.
            If Not control.Name.StartsWith("New ") Then control.Name = "New " & Act.Shared.ComponentModel.LayoutToolboxItemFriendlyNameAttribute.GetFriendlyName(control.GetType()) & PanelDetail.Controls.Cast(Of Control)().Count(Function(c) c.GetType() Is control.GetType())
            ' Binds the control to the layout's list component, as a loaded layout does. The host
            ' connects a layout's controls once: only the new control's handlers hear the connection.
            Dim connected = GetType(Act.Framework.ComponentModel.MutableEntityListComponent).GetField("ConnectedEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim before = If(CType(connected.GetValue(ListComponent), [Delegate])?.GetInvocationList(), {})
            For Each p In control.GetType().GetProperties().Where(Function(x) x.CanWrite AndAlso x.PropertyType IsNot GetType(Object) AndAlso x.PropertyType.IsInstanceOfType(ListComponent))
                p.SetValue(control, ListComponent)
            Next
            If ListComponent.MutableEntityList Is Nothing Then Return
            For Each handler In If(CType(connected.GetValue(ListComponent), [Delegate])?.GetInvocationList(), {}).Except(before)
                handler.DynamicInvoke()
            Next
        End Sub

        ''' <summary>Connects the layout to a record list and shows one of its records.</summary>
        Public Sub ShowRecord(ByVal list As Object, ByVal record As Object)
            If list Is Nothing Then Return
            If list IsNot ListComponent.MutableEntityList Then ListComponent.Connect(list)
            Dim manager = CType(BindingContext(list), CurrencyManager)
            Dim index = manager.List.IndexOf(record)
            If index >= 0 Then manager.Position = index
            FillOpportunities()
        End Sub

        ''' <summary>The host's save: each updateable control writes its value into the current record,
        ''' which is then stored.</summary>
        Public Sub SaveRecord()
            For Each c In PanelDetail.Controls.OfType(Of Act.Framework.ComponentModel.IUpdateableComponent)()
                c.UpdateValue()
            Next
            If ListComponent.MutableEntityList Is Nothing Then Return
            Dim manager = BindingContext(ListComponent.MutableEntityList)
            If manager.Position >= 0 Then CType(manager.Current, Act.Framework.MutableEntities.MutableEntity).Update()
        End Sub
    End Class
End Namespace
