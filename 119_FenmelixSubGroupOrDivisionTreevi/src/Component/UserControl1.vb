' Shows, inside an Act layout, a tree for the group or company that is the current record of a
' bound list, and lets the user open a node's entity or a sorted contact lookup from it. Once a
' list component is assigned and raises Connected, the control follows that list's
' CurrencyManager. Each position change or list reset clears the tree, stops the previous
' ScanThread held in th and starts a new one for the current entity. The Invoke-marshalling public
' methods let code on other threads change the tree. The nested designer hides most inherited
' properties from the layout property grid.
#Region "Imports"

Imports System.Windows.Forms.Design
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Design
Imports Act.UI
Imports Act.UI.ComponentModel
Imports Act.Framework.ComponentModel
Imports Act.Shared.ComponentModel

#End Region

Namespace Component
Partial Public Class SubGroupOrDivisionTreeview
    Inherits System.Windows.Forms.TreeView
    Implements IMutableEntityFieldBoundControl


    ''' <summary>
    ''' List component set through ListComponent; only its Connected event starts binding, so
    ''' assigning it does not by itself fill the tree.
    ''' </summary>
    Private dataSource As MutableEntityListComponent
    ''' <summary>
    ''' CurrencyManager for the bound entity list; OnConnected replaces it and moves the
    ''' PositionChanged and ListChanged handlers to the new manager.
    ''' </summary>
    Private ListManager As CurrencyManager
    Private _FilePath As String
    Private _FolderPath As String
    Private _Arg As String
    ''' <summary>
    ''' Defaults to True and is handed to each new ScanThread, so a change takes effect only at the
    ''' next record change.
    ''' </summary>
    Private _ShowContactCount As Boolean = True
    ''' <summary>
    ''' Builds the context menu: "Lookup Contacts", a separator (a MenuItem whose text is "-") and a
    ''' Help submenu holding "Online help", a separator and "About...". The Index values set each
    ''' item's position within its parent menu.
    ''' </summary>
    Public Sub New()
        ContextMenu1 = New ContextMenu
        mnuCreateContactLookup = New MenuItem
        mnuSep = New MenuItem
        mnuSep1 = New MenuItem
        mnuHelp = New MenuItem
        mnuAbout = New MenuItem
        mnuOnlineHelp = New MenuItem


        ContextMenu1.MenuItems.AddRange(New Windows.Forms.MenuItem() {Me.mnuCreateContactLookup, _
                                                       Me.mnuSep, _
                                                       Me.mnuHelp})

        Me.mnuCreateContactLookup.Index = 0
        Me.mnuCreateContactLookup.Text = "Lookup Contacts"
        Me.mnuSep.Index = 1
        Me.mnuSep.Text = "-"
        Me.mnuHelp.Index = 2
        Me.mnuHelp.Text = "Help"

        Me.mnuOnlineHelp.Index = 0
        Me.mnuOnlineHelp.Text = "Online help"
        Me.mnuSep1.Index = 1
        Me.mnuSep1.Text = "-"
        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "About..."

        Me.mnuHelp.MenuItems.AddRange(New Windows.Forms.MenuItem() {Me.mnuOnlineHelp, _
                                 Me.mnuSep1, _
                                 Me.mnuAbout})

        AddHandler mnuCreateContactLookup.Click, AddressOf CreateContactLookup
        AddHandler mnuOnlineHelp.Click, AddressOf OnlineHelp
        AddHandler mnuAbout.Click, AddressOf Register
        ' Assigning ContextMenu makes right-click show ContextMenu1; its Popup event then enables
        ' or disables the lookup item for the selected node.
        ContextMenu = ContextMenu1
        ExpandAll()
    End Sub
    Public ReadOnly Property version() As String
        Get
            ' Reads the version from the add-on instance in modAddon.
            Return ThisAddon.Version
        End Get
    End Property
    ''' <summary>
    ''' Layout toolbox friendly name
    ''' </summary>
    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "Sub-Group or Division Treeview"
        End Get
    End Property

    ''' <summary>
    ''' These three shared functions report the control as a field, and not as a label or container,
    ''' to whatever queries them by these names.
    ''' </summary>
    Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
        Return False
    End Function
    Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
        Return True
    End Function
    Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Delegate types matching the public methods below, used to re-invoke each method on the
    ''' control's own thread.
    ''' </summary>
    Delegate Sub AddNoteDel(ByVal n As TreeNode)
    Delegate Sub ExpandAllNodesDel()
    Delegate Sub ShowTreeviewLinesDel(ByVal Show As Boolean)
    Delegate Sub NodesClearDel()
    <Category("Behavior")> _
   Public Property ShowContactCount() As Boolean
        Get
            ShowContactCount = _ShowContactCount
        End Get
        Set(ByVal Value As Boolean)
            _ShowContactCount = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens the group or company stored in the selected node's Tag; nodes with no Tag or another
    ''' Tag type, such as the placeholder text nodes, do nothing.
    ''' </summary>
    Private Sub GroupTreeview_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        If Me.SelectedNode Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag Is Nothing Then Exit Sub
        If TypeOf Me.SelectedNode.Tag Is Act.Framework.Groups.Group Then
            ActApplication.Instance.UIGroupManager.ShowGroup(Me.SelectedNode.Tag)
        ElseIf TypeOf Me.SelectedNode.Tag Is Act.Framework.Companies.Company Then
            ActApplication.Instance.UICompanyManager.ShowCompany(Me.SelectedNode.Tag)
        End If
    End Sub
    ''' <summary>
    ''' Enables "Lookup Contacts" only when the selected node's group or company has at least one
    ''' contact; for example, a group whose GetContacts returns 0 items leaves it disabled. With no
    ''' selection or no Tag it is always disabled.
    ''' </summary>
    Private Sub ContextMenu1_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu1.Popup
        If Not Me.SelectedNode Is Nothing AndAlso Not Me.SelectedNode.Tag Is Nothing Then
            If TypeOf Me.SelectedNode.Tag Is Act.Framework.Groups.Group Then
                Dim f As Act.Framework.Groups.Group = CType(SelectedNode.Tag, Act.Framework.Groups.Group)
                Me.mnuCreateContactLookup.Enabled = (f.GetContacts(Nothing).Count > 0)
            ElseIf TypeOf Me.SelectedNode.Tag Is Act.Framework.Companies.Company Then
                Dim c As Act.Framework.Companies.Company = CType(SelectedNode.Tag, Act.Framework.Companies.Company)
                Me.mnuCreateContactLookup.Enabled = (c.GetContacts(Nothing).Count > 0)
            End If
        Else
            Me.mnuCreateContactLookup.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Selects the node under the pointer on any mouse button, so a right-click selects that node
    ''' before the menu's Popup and Click handlers read SelectedNode.
    ''' </summary>
    Private Sub GroupTreeview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Dim tn As TreeNode = Me.GetNodeAt(e.X, e.Y)
        If Not tn Is Nothing Then
            Me.SelectedNode = tn
        End If
    End Sub
    ''' <summary>
    ''' Loads the selected group's or company's contacts, switches Act to the contact list view and
    ''' makes that list current. The group and company branches differ only in the entity whose
    ''' GetContacts is called.
    ''' </summary>
    Private Sub CreateContactLookup(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.SelectedNode Is Nothing Then Exit Sub
        If Me.SelectedNode.Tag Is Nothing Then Exit Sub
        If TypeOf Me.SelectedNode.Tag Is Act.Framework.Groups.Group Then
            Dim Grp As Act.Framework.Groups.Group = DirectCast(SelectedNode.Tag, Act.Framework.Groups.Group)
            ' Declaring VB arrays with upper bound 1 gives two slots: sort by company name first,
            ' then by last name, both ascending. Two contacts at the same company therefore appear
            ' in last-name order.
            Dim tmpSortCriterias(1) As Act.Shared.Collections.SortCriteria
            Dim tmpContactFieldDescriptors(1) As Act.Framework.Contacts.ContactFieldDescriptor
            tmpContactFieldDescriptors(0) = ActApplication.Instance.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.COMPANYNAME")
            tmpSortCriterias(0) = New Act.Shared.Collections.SortCriteria(tmpContactFieldDescriptors(0), System.ComponentModel.ListSortDirection.Ascending)
            tmpContactFieldDescriptors(1) = ActApplication.Instance.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.LASTNAME")
            tmpSortCriterias(1) = New Act.Shared.Collections.SortCriteria(tmpContactFieldDescriptors(1), System.ComponentModel.ListSortDirection.Ascending)
            Dim tmpContacts As Act.Framework.Contacts.ContactList = Grp.GetContacts(tmpSortCriterias)
            ' The list view is shown before the contact list is set as current.
            Act.UI.ActApplication.Instance.UIContactManager.ShowListView()
            Act.UI.ActApplication.Instance.ApplicationState.SetCurrentContactList(tmpContacts, Nothing)
        ElseIf TypeOf Me.SelectedNode.Tag Is Act.Framework.Companies.Company Then

            Dim Comp As Act.Framework.Companies.Company = DirectCast(SelectedNode.Tag, Act.Framework.Companies.Company)
            Dim tmpSortCriterias(1) As Act.Shared.Collections.SortCriteria
            Dim tmpContactFieldDescriptors(1) As Act.Framework.Contacts.ContactFieldDescriptor
            tmpContactFieldDescriptors(0) = ActApplication.Instance.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.COMPANYNAME")
            tmpSortCriterias(0) = New Act.Shared.Collections.SortCriteria(tmpContactFieldDescriptors(0), System.ComponentModel.ListSortDirection.Ascending)
            tmpContactFieldDescriptors(1) = ActApplication.Instance.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.LASTNAME")
            tmpSortCriterias(1) = New Act.Shared.Collections.SortCriteria(tmpContactFieldDescriptors(1), System.ComponentModel.ListSortDirection.Ascending)
            Dim tmpContacts As Act.Framework.Contacts.ContactList = Comp.GetContacts(tmpSortCriterias)
            Act.UI.ActApplication.Instance.UIContactManager.ShowListView()
            Act.UI.ActApplication.Instance.ApplicationState.SetCurrentContactList(tmpContacts, Nothing)
        End If
    End Sub
    Private Sub OnlineHelp(ByVal sender As Object, ByVal e As System.EventArgs)

        modAddon.ThisAddon.OpenOnlineManual()

    End Sub
    ''' <summary>
    ''' Creates and initializes the add-on registration when it does not exist yet, because
    ''' ShowAboutWindow is called on the Registration object.
    ''' </summary>
    Private Sub Register(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not modAddon.ThisAddon.Registration IsNot Nothing Then
            modAddon.ThisAddon.InitializeRegistration()
            modAddon.ThisAddon.Registration.InitializationAfterLogon()
        End If
        modAddon.ThisAddon.Registration.ShowAboutWindow()
    End Sub
    ''' <summary>
    ''' Called from a thread other than the one that created the control, it re-invokes itself
    ''' through Invoke, which blocks until the UI thread has added the node. The three methods below
    ''' follow the same pattern.
    ''' </summary>
    Public Sub AddNode(ByVal n As TreeNode)
        If Me.InvokeRequired Then
            Dim d As New AddNoteDel(AddressOf AddNode)
            Invoke(d, New Object() {n})
            Exit Sub
        End If
        Me.Nodes.Add(n)
    End Sub
    Public Sub ExpandAllNodes()
        If Me.InvokeRequired Then
            Dim d As New ExpandAllNodesDel(AddressOf ExpandAllNodes)
            Invoke(d)
            Exit Sub
        End If

        Me.ExpandAll()
    End Sub
    Public Sub ShowTreeviewLines(ByVal Show As Boolean)
        If Me.InvokeRequired Then
            Dim d As New ShowTreeviewLinesDel(AddressOf ShowTreeviewLines)
            Invoke(d, New Object() {Show})
            Exit Sub
        End If

        Me.ShowLines = Show
    End Sub
    Public Sub NodesClear()
        If Me.InvokeRequired Then
            Dim d As New NodesClearDel(AddressOf NodesClear)
            Invoke(d)
            Exit Sub
        End If

        ' Any exception from clearing the nodes is swallowed, so callers never see one from this
        ' method.
        Try
            Me.Nodes.Clear()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs when the list component raises Connected. It first makes sure the registration exists,
    ''' because RecordChanged reads IsCurrentUserAuthorized. It then binds only at run time, when a
    ''' binding context exists.
    ''' </summary>
    Private Sub OnConnected()
        If Not modAddon.ThisAddon.Registration IsNot Nothing Then
            modAddon.ThisAddon.InitializeRegistration()
            modAddon.ThisAddon.Registration.InitializationAfterLogon()
        End If
        ' And, unlike AndAlso, evaluates all three conditions, but none of them has a side effect.
        If dataSource IsNot Nothing And Me.BindingContext IsNot Nothing And Me.DesignMode = False Then
            Try
                If dataSource.MutableEntityList IsNot Nothing Then
                    ' The handlers are detached from the old manager first, so a repeated
                    ' Connected does not leave a previous manager also driving the tree.
                    If ListManager IsNot Nothing Then
                        RemoveHandler ListManager.PositionChanged, New EventHandler(AddressOf RecordChanged)
                        RemoveHandler ListManager.ListChanged, New System.ComponentModel.ListChangedEventHandler(AddressOf ListChanged)
                    End If
                    ' BindingContext returns the CurrencyManager for this list, which is the
                    ' manager other controls bound to the same list within this BindingContext
                    ' use. Position changes there therefore follow the record the user moves to.
                    ListManager = CType(BindingContext(dataSource.MutableEntityList), CurrencyManager)
                    AddHandler ListManager.PositionChanged, New EventHandler(AddressOf RecordChanged)
                    AddHandler ListManager.ListChanged, New System.ComponentModel.ListChangedEventHandler(AddressOf ListChanged)
                    ' Renders the current record at once instead of waiting for the first position
                    ' change. Any exception from the binding steps is swallowed and leaves the
                    ' tree as it was.
                    Me.RecordChanged(Nothing, Nothing)
                End If
            Catch : End Try


        End If
    End Sub
    ''' <summary>
    ''' Only a Reset, where the whole list is replaced, rebuilds the tree. Other change types, such
    ''' as ItemChanged, are only written to the debug output.
    ''' </summary>
    Private Sub ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
        Debug.Print(e.ListChangedType.ToString)
        If e.ListChangedType = System.ComponentModel.ListChangedType.Reset Then
            Me.RecordChanged(Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' ScanThread started for the current record, kept so the next record change can call Quit on
    ''' it before starting another.
    ''' </summary>
    Dim th As ScanThread
    ''' <summary>
    ''' Rebuilds the tree for the manager's current entity. It requires a non-empty list and a
    ''' position of 0 or more; for example, Count 3 and Position -1 skip the rebuild. If reading
    ''' Current throws, the entity stays Nothing and the tree is left unchanged.
    ''' </summary>
    Private Sub RecordChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If ListManager.Count > 0 And ListManager.Position > -1 Then

            Dim tmpAoEntity As Object = Nothing
            Try
                tmpAoEntity = ListManager.Current
            Catch ex As Exception
            End Try
            If Not tmpAoEntity Is Nothing Then
                If modAddon.ThisAddon.Registration.IsCurrentUserAuthorized Then
                    ' Entities other than groups and companies leave the existing tree untouched.
                    If TypeOf tmpAoEntity Is Act.Framework.Groups.Group OrElse TypeOf tmpAoEntity Is Act.Framework.Companies.Company Then
                        Try
                            Me.Nodes.Clear()
                        Catch ex As Exception

                        End Try

                        If Not th Is Nothing Then
                            th.Quit()
                        End If
                        ' Name is read late-bound on the Object-typed entity. A group or company
                        ' without a name gets a single untagged placeholder node instead of a
                        ' scan.
                        If tmpAoEntity.Name IsNot Nothing Then

                            th = New ScanThread(Me, tmpAoEntity, Me._ShowContactCount)
                            th.Go()
                        Else
                            If TypeOf tmpAoEntity Is Act.Framework.Groups.Group Then
                                Me.Nodes.Add(New TreeNode("(No sub-group found)"))
                            ElseIf TypeOf tmpAoEntity Is Act.Framework.Companies.Company Then
                                Me.Nodes.Add(New TreeNode("(No division found)"))
                            End If

                        End If
                    End If
                Else
                    ' When the current user is not authorized, the tree holds only this message.
                    ' The menu's About item leads to the registration window.
                    Try
                        Me.Nodes.Clear()
                    Catch ex As Exception

                    End Try
                    Me.Nodes.Add("Trial version expired. Right-click to register.")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Holds no field: the getter returns Nothing and the setter discards the value. The tree is
    ''' driven by ListComponent instead.
    ''' </summary>
    Public Property FieldDescriptor() As Act.Framework.MutableEntities.MutableEntityFieldDescriptor Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.FieldDescriptor
        Get
            Return Nothing
        End Get
        Set(ByVal Value As Act.Framework.MutableEntities.MutableEntityFieldDescriptor)
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing instead of an array of field types.
    ''' </summary>
    Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.GetFieldTypeFilter
        Return Nothing
    End Function

    Public Property ListComponent() As Act.Framework.ComponentModel.MutableEntityListComponent Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.ListComponent
        Get
            Return dataSource
        End Get
        Set(ByVal Value As Act.Framework.ComponentModel.MutableEntityListComponent)
            ' The Connected handler is moved from the previous list component to the new one.
            If dataSource IsNot Nothing Then
                RemoveHandler dataSource.Connected, AddressOf Me.OnConnected
            End If
            dataSource = Value
            ' Setting the same component twice removes and then re-adds the handler, so
            ' OnConnected stays subscribed once. Setting Nothing leaves the control unsubscribed,
            ' and the current ListManager binding is kept.
            If dataSource IsNot Nothing Then
                AddHandler dataSource.Connected, AddressOf Me.OnConnected
            End If

        End Set
    End Property

End Class

''' <summary>
''' Layout control designer
''' </summary>
Public Class ControlDesigner
    Inherits LayoutControlDesigner


    ''' <summary>
    ''' Initialize new component
    ''' </summary>
    ''' <param name="defaultValues">Default component values</param>
    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
        MyBase.InitializeNewComponent(defaultValues)
    End Sub

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog

    ''' <summary>
    ''' Removes these names from the property dictionary before the base designer filters it, so
    ''' they do not appear in the layout property grid. Names that the control does not have are
    ''' no-ops for IDictionary.Remove. ListComponent, FieldDescriptor and ContextMenu are among
    ''' those hidden, while ShowContactCount stays visible under Behavior.
    ''' </summary>
    Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)

        properties.Remove("ImageList")
        properties.Remove("ImageIndex")
        properties.Remove("AllowDrop")
        properties.Remove("ContextMenu")
        properties.Remove("DialogResult")
        properties.Remove("Modifiers")
        properties.Remove("CausesValidation")
        properties.Remove("Anchor")
        properties.Remove("Dock")
        properties.Remove("Messenger")
        properties.Remove("ValueMember")
        properties.Remove("DisplayMember")
        properties.Remove("DataSource")
        properties.Remove("ListComponent")
        properties.Remove("ACTAPPL")
        properties.Remove("FormattingEnabled")
        properties.Remove("FormatString")
        properties.Remove("ContextMenuStrip")
        properties.Remove("(DataBindings)")
        properties.Remove("BackgroundImage")
        properties.Remove("BackgroundImageLayout")
        properties.Remove("Cursor")
        properties.Remove("AcceptsReturn")
        properties.Remove("ScrollBars")
        properties.Remove("Lines")
        properties.Remove("RightToLeft")
        properties.Remove("AcceptsTab")
        properties.Remove("Enabled")
        properties.Remove("HideSelection")
        properties.Remove("ImeMode")
        properties.Remove("MaxLength")
        properties.Remove("Multiline")
        properties.Remove("PasswordChar")
        properties.Remove("ReadOnly")
        properties.Remove("ShortcutsEnabled")
        properties.Remove("UseSystemPasswordChar")
        properties.Remove("Visible")
        properties.Remove("WordWrap")
        properties.Remove("DataBindings")
        properties.Remove("Tag")
        properties.Remove("MinimumSize")
        properties.Remove("MaximumSize")
        properties.Remove("Margin")
        properties.Remove("AutoCompleteCustomSource")
        properties.Remove("AutoCompleteMode")
        properties.Remove("AutoCompleteSource")
        properties.Remove("AutoScroll")
        properties.Remove("AutoScrollMargin")
        properties.Remove("AutoScrollMinSize")
        properties.Remove("AutoSize")
        properties.Remove("AutoSizeMode")
        properties.Remove("Padding")
        properties.Remove("AutoValidate")
        properties.Remove("UseWaitCursor")
        properties.Remove("AutoEllipsis")
        properties.Remove("UseMnemonic")
        properties.Remove("UseCompatibleTextRendering")
        properties.Remove("UseVisualStyleBackColor")
        properties.Remove("ImageKey")
        properties.Remove("HotTracking")
        properties.Remove("DrawMode")
        properties.Remove("Indent")
        properties.Remove("LabelEdit")
        properties.Remove("Nodes")
        properties.Remove("PathSeparator")
        properties.Remove("Scrollable")
        properties.Remove("SelectedImageIndex")
        properties.Remove("SelectedImageKey")
        properties.Remove("ShowNodeToolTips")
        properties.Remove("ShowPlusMinus")
        properties.Remove("ShowRootLines")
        properties.Remove("StateImageList")
        properties.Remove("FieldDescriptor")
        properties.Remove("CheckBoxes")
        properties.Remove("RightToLeftLayout")
        properties.Remove("FullRowSelect")

        ' The base call comes after the removals and receives the already reduced dictionary.
        MyBase.PreFilterProperties(properties)
    End Sub

End Class
End Namespace
