' Part of the stand-in for the host's Act.UI: the common base of the record list views (contact,
' company, group, opportunity). Its grid "Grid" shows the current list of its record type, a row a
' record; the selected rows are the view's selection and the row with the focus is the current record.
Namespace Act.UI
    Public MustInherit Class RecordListView
        Inherits ActView

        Public ReadOnly Property Grid As New Act.Shared.Windows.Forms.ActFlexGrid With {.Name = "Grid", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

        ''' <summary>The record type the list shows: "Contact", "Company", "Group" or "Opportunity".</summary>
        Public MustOverride ReadOnly Property RecordType As String

        Protected Sub New()
            Dock = DockStyle.Fill
            AddHandler Grid.GetUnboundValue, AddressOf OnGetUnboundValue
            ' The grid in the panel "panelMain", the options bar in the dock site "barTopDockSite" above it.
            Dim panelMain As New Panel With {.Name = "panelMain", .Dock = DockStyle.Fill}
            panelMain.Controls.Add(Grid)
            ' The list's own tool strip above the grid, beside it in the same panel.
            panelMain.Controls.Add(New ToolStrip With {.Name = "toolStrip", .Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden})
            Controls.Add(panelMain)
            Dim bar As New DevComponents.DotNetBar.Bar With {.Name = If(TypeOf Me Is IContactListView, "optionsBar", "bar1")}
            bar.Items.Add(New DevComponents.DotNetBar.ControlContainerItem("findContainer", New TextBox With {.Name = "lookForTextBox"}))
            bar.Items.Add(New DevComponents.DotNetBar.ControlContainerItem("editModeCheckBox", New CheckBox With {.Text = "Edit Mode"}))
            bar.Items.Add(New DevComponents.DotNetBar.ControlContainerItem("tagModeCheckBox", New CheckBox With {.Text = "Enable Tag Mode"}))
            For Each b In {"tagAllButton:Tag All", "untagAllButton:Untag All", "lookupSelected:Lookup Selected", "omitSelected:Omit Selected"}
                bar.Items.Add(New DevComponents.DotNetBar.ButtonItem(b.Split(":"c)(0), b.Split(":"c)(1)))
            Next
            ' The company and group lists' check box that takes in divisions or subgroups; the options button.
            If TypeOf Me Is ICompanyListView Then bar.Items.Add(New DevComponents.DotNetBar.ControlContainerItem("includeSubCompaniesContainer", New CheckBox With {.Text = "Include Divisions"}))
            If TypeOf Me Is IGroupListView Then bar.Items.Add(New DevComponents.DotNetBar.ControlContainerItem("includeSubGroupsContainer", New CheckBox With {.Text = "Include Subgroups"}))
            bar.Items.Add(New DevComponents.DotNetBar.ButtonItem("item_336", "Options"))
            Dim dockSite As New DevComponents.DotNetBar.DockSite With {.Name = "barTopDockSite", .Dock = DockStyle.Top, .Height = 56}
            dockSite.Controls.Add(bar)
            ' The view's toolbar ("Contact List Toolbar", ...) above the options bar; a click on one of
            ' its buttons runs the command registered under the button's name.
            Dim toolbar As New DevComponents.DotNetBar.Bar With {.Name = Me.GetType().Name.Replace("ListView", "") & " List Toolbar"}
            AddHandler toolbar.ItemClick, Sub(item, e) ActApplication.Instance?.RunCommand(CType(item, DevComponents.DotNetBar.BaseItem).Name)
            dockSite.Controls.Add(toolbar)
            Controls.Add(dockSite)
            Grid.ContextMenu = New ContextMenu((From t In {"&Lookup Selected", "&Omit Selected", "-", "&Tag All", "&Untag All", "-", "&Export to Excel..."} Select New MenuItem(t)).ToArray())
            AddHandler Grid.CurrentCellChanged, AddressOf OnCurrentRowChanged
        End Sub

        ''' <summary>Shows the records of a list, a row each.</summary>
        ''' <summary>Shows the records of a list, a row each: the grid's data source is the list; its
        ''' columns are the record type's fields but memos, named by field ("TBL_CONTACT.FULLNAME").</summary>
        Public Overridable Sub ShowList(ByVal list As IEnumerable(Of Act.Framework.MutableEntities.MutableEntity))
            If Grid.Columns.Count = 0 AndAlso ActApplication.Instance?.ActFramework IsNot Nothing Then
                Dim manager As Object = CallByName(ActApplication.Instance.ActFramework, If(RecordType = "Company", "Companies", If(RecordType = "Opportunity", "Opportunities", RecordType & "s")), CallType.Get)
                For Each fd As Act.Framework.ComponentModel.DBFieldDescriptor In manager.GetFieldDescriptors()
                    If fd.FieldType = "Memo" OrElse fd.FieldType = "Picture" Then Continue For
                    Dim col = Grid.Columns(Grid.Columns.Add(fd.Name, fd.DisplayName))
                    col.Tag = fd
                    col.ValueType = If(fd.FieldType.StartsWith("Date"), GetType(DateTime), If(fd.FieldType = "YesNo", GetType(Boolean), If(fd.FieldType = "Number" OrElse fd.FieldType = "Currency", GetType(Decimal), GetType(String))))
                Next
            End If
            Grid.DataSource = list
        End Sub

        ''' <summary>A cell's value: its column's field of the row's record.</summary>
        Private Sub OnGetUnboundValue(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.UnboundValueEventArgs)
            ' A column added later is named after its field.
            Dim fd = If(TryCast(Grid.Columns(e.Col).Tag, Act.Framework.ComponentModel.DBFieldDescriptor), ActApplication.Instance?.ActFramework?.GetFieldDescriptor(Grid.Columns(e.Col).Name))
            If fd IsNot Nothing Then e.Value = fd.GetValue(Grid.Rows(e.Row).DataSource)
        End Sub

        ''' <summary>The records of the selected rows, in the list's order.</summary>
        Public ReadOnly Property SelectedRecords As List(Of Act.Framework.MutableEntities.MutableEntity)
            Get
                Return Grid.SelectedRows.Cast(Of DataGridViewRow)().OrderBy(Function(r) r.Index).Select(Function(r) CType(CType(r, C1.Win.C1FlexGrid.Row).DataSource, Act.Framework.MutableEntities.MutableEntity)).ToList()
            End Get
        End Property

        ''' <summary>Set while the view is being shown: the grid's row moves then, not the current record.</summary>
        Friend Loading As Boolean

        ''' <summary>The row with the focus is the current record of its type.</summary>
        Private Sub OnCurrentRowChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Loading OrElse Grid.CurrentRow Is Nothing OrElse ActApplication.Instance Is Nothing Then Return
            ' The row with the focus is among the selected ones when its record is made current (Mono
            ' selects it only after this event).
            Grid.CurrentRow.Selected = True
            Dim record = CType(Grid.CurrentRow, C1.Win.C1FlexGrid.Row).DataSource
            Dim state = ActApplication.Instance.ApplicationState
            Select Case RecordType
                Case "Contact" : state.CurrentContact = CType(record, Act.Framework.Contacts.Contact)
                Case "Company" : state.CurrentCompany = CType(record, Act.Framework.Companies.Company)
                Case "Group" : state.CurrentGroup = CType(record, Act.Framework.Groups.Group)
                Case "Opportunity" : state.CurrentOpportunity = CType(record, Act.Framework.Opportunities.Opportunity)
            End Select
            ActApplication.Instance.OnCurrentListViewRecordChanged(RecordType)
        End Sub
    End Class
End Namespace
