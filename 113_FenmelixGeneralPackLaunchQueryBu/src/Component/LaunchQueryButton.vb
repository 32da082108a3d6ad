' Provides a layout button that runs a saved query file against the record view that is currently
' open. On click it checks registration through the shared ThisAddon object and parses the
' criteria from QueryFile. It can then ask whether to replace, append to or narrow the current
' lookup. Next it runs the matching lookup for contacts, companies, groups or opportunities,
' stores the result in application state and switches to the list or detail view. The three
' Behavior properties are set at design time, QueryFile also through ControlDesigner's verb, and
' are read only when the button is clicked. A right-click builds a menu for online help and the
' about window.
Imports System.ComponentModel
Imports Act.Shared.ComponentModel
Imports Act.Shared.Collections
Imports Act.Framework
Imports Act.UI
Imports Act.UI.Lookups
Imports Act.Framework.Lookups
Imports Act.Framework.Companies
Imports Act.Framework.BusinessPersonas
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Act.Framework.Opportunities
Imports Act.UI.ManagerLayoutEngine
Imports Fenmelix.AlleVo
Imports Fenmelix.AlleVo.ACTFunctions
Imports System.IO

Namespace Component

<CustomControl(True), ToolboxItemFilter("Standard")> _
<LayoutToolboxItemFriendlyName()> _
 <System.ComponentModel.Designer(GetType(ControlDesigner))> _
Public Class LaunchQueryButton
    Inherits Button

    ''' <summary>
    ''' Backing store for QueryFile; nothing validates it until the button is clicked.
    ''' </summary>
    Private _FilePath As String
    Private _FolderPath As String
    Private _Arg As String
    ''' <summary>
    ''' Defaults to True, so a new button asks for replace, append or narrow unless
    ''' ShowLookupTypeDialog is turned off.
    ''' </summary>
    Private _ShowSelectLookup As Boolean = True
    ''' <summary>
    ''' False by default, so results open in the list view.
    ''' </summary>
    Private _ShowInDetailView As Boolean = False

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' For example, say QueryFile names an existing contact query, the contact view is current and
    ''' Narrow is chosen. The saved criteria are combined with the current contact query, the result
    ''' becomes the current contact list, and the list view is shown.
    ''' </summary>
    Private Sub LaunchButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        'REGISTRATION CHECK
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If
        ' When the check reports False, the click ends silently here, before any file is touched.
        If ThisAddon.Registration.HasUserClearedAccessShowNagScreenOnlyLast3Days = False Then
            Exit Sub
        End If


        ' VB compares Nothing equal to String.Empty, so an unset path is skipped just like an
        ' empty one.
        If QueryFile <> String.Empty Then
            Try
                Dim info As New FileInfo(QueryFile)
                ' A missing file is reported with the add-on name as the caption, and nothing else
                ' runs.
                If Not info.Exists Then
                    MessageBox.Show("Unable to locate the query file to run.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                Dim queryCriteria() As Criteria
                ' The stream is closed as soon as the criteria are parsed, so the file is not held
                ' open while lookups run.
                Using stream As FileStream = New FileStream(QueryFile, FileMode.Open, FileAccess.Read)
                    queryCriteria = ActApplication.Instance.ACTFramework.Lookups.LoadLookupCriteria(stream)
                End Using

                Dim [type] As TypeOfLookupEnum
                ' The dialog is created and disposed even when ShowLookupTypeDialog is False and
                ' it is never shown.
                Using dialog As New QueryTypeDialog(ActApplication.Instance)
                    ' With the dialog turned off, [type] keeps its default value of zero, and the
                    ' Select Case blocks below act on whichever member, if any, has that value.
                    If _ShowSelectLookup Then
                        If dialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                            [type] = dialog.LookupType
                        Else
                            ' user cancelled from output type dialog, let's not replace
                            Exit Sub
                        End If
                    End If
                End Using

                ' The current view decides which record lookup runs; any view other than these
                ' four leaves application state untouched.
                Dim CurrentViewType As ViewType
                CurrentViewType = GetCurrentViewType(ActApplication.Instance)
                Select Case CurrentViewType

                    Case ViewType.Contact

                        Dim ContactSource As IContactSource
                        ' Append and narrow combine the loaded criteria with the current contact
                        ' query. A [type] matching no case leaves ContactSource as Nothing, so the
                        ' block below is skipped.
                        Select Case [type]
                            Case TypeOfLookupEnum.Replace
                                ContactSource = ActApplication.Instance.ACTFramework.Lookups.LookupContactsReplace(queryCriteria, True, True)
                            Case TypeOfLookupEnum.Append_ToCurrentLookup
                                ContactSource = ActApplication.Instance.ACTFramework.Lookups.LookupContactsAppend(queryCriteria, ActApplication.Instance.ApplicationState.CurrentContactQuery)
                            Case TypeOfLookupEnum.Narrow_CurrentLookup
                                ContactSource = ActApplication.Instance.ACTFramework.Lookups.LookupContactsNarrow(queryCriteria, ActApplication.Instance.ApplicationState.CurrentContactQuery)
                        End Select

                        If ContactSource IsNot Nothing Then
                            Dim ContactList As ContactList
                            ContactList = ContactSource.GetContacts(Nothing)
                            ' The list and the source that produced it are stored together in
                            ' application state.
                            ActApplication.Instance.ApplicationState.SetCurrentContactList(ContactList, ContactSource)
                            'similar to a ui refresh
                            If _ShowInDetailView Then
                                ActApplication.Instance.UIContactManager.ShowDetailView()
                            Else
                                ActApplication.Instance.UIContactManager.ShowListView()
                            End If
                        End If
                    ' Companies and groups follow the contact pattern but assign only the list to
                    ' application state. Opportunities store both list and source, as contacts do.
                    Case ViewType.Companies

                        Dim CompanySource As ICompanySource
                        Select Case [type]
                            Case TypeOfLookupEnum.Replace
                                CompanySource = ActApplication.Instance.ACTFramework.Lookups.LookupCompaniesReplace(queryCriteria)
                            Case TypeOfLookupEnum.Append_ToCurrentLookup
                                CompanySource = ActApplication.Instance.ACTFramework.Lookups.LookupCompaniesAppend(queryCriteria, ActApplication.Instance.ApplicationState.CurrentCompanyQuery)
                            Case TypeOfLookupEnum.Narrow_CurrentLookup
                                CompanySource = ActApplication.Instance.ACTFramework.Lookups.LookupCompaniesNarrow(queryCriteria, ActApplication.Instance.ApplicationState.CurrentCompanyQuery)
                        End Select

                        If CompanySource IsNot Nothing Then
                            Dim CompanyList As CompanyList

                            CompanyList = CompanySource.GetCompanies(Nothing)
                            ActApplication.Instance.ApplicationState.CurrentCompanyList = CompanyList
                            'similar to a ui refresh
                            If _ShowInDetailView Then
                                ActApplication.Instance.UICompanyManager.ShowDetailView()
                            Else
                                ActApplication.Instance.UICompanyManager.ShowListView()
                            End If

                        End If
                    Case ViewType.Groups
                        Dim GroupSource As IGroupSource
                        Select Case [type]
                            Case TypeOfLookupEnum.Replace
                                GroupSource = ActApplication.Instance.ACTFramework.Lookups.LookupGroupsReplace(queryCriteria)
                            Case TypeOfLookupEnum.Append_ToCurrentLookup
                                GroupSource = ActApplication.Instance.ACTFramework.Lookups.LookupGroupsAppend(queryCriteria, ActApplication.Instance.ApplicationState.CurrentGroupQuery)
                            Case TypeOfLookupEnum.Narrow_CurrentLookup
                                GroupSource = ActApplication.Instance.ACTFramework.Lookups.LookupGroupsNarrow(queryCriteria, ActApplication.Instance.ApplicationState.CurrentGroupQuery)
                        End Select

                        If GroupSource IsNot Nothing Then
                            Dim GroupList As GroupList

                            GroupList = GroupSource.GetGroups(Nothing)
                            ActApplication.Instance.ApplicationState.CurrentGroupList = GroupList
                            'similar to a ui refresh
                            If _ShowInDetailView Then
                                ActApplication.Instance.UIGroupManager.ShowDetailView()
                            Else
                                ActApplication.Instance.UIGroupManager.ShowListView()
                            End If
                        End If
                    Case ViewType.Opportunities
                        Dim OpportunitySource As IOpportunitySource
                        Select Case [type]
                            Case TypeOfLookupEnum.Replace
                                OpportunitySource = ActApplication.Instance.ACTFramework.Lookups.LookupOpportunitiesReplace(queryCriteria)
                            Case TypeOfLookupEnum.Append_ToCurrentLookup
                                OpportunitySource = ActApplication.Instance.ACTFramework.Lookups.LookupOpportunitiesAppend(queryCriteria, ActApplication.Instance.ApplicationState.CurrentOpportunityQuery)
                            Case TypeOfLookupEnum.Narrow_CurrentLookup
                                OpportunitySource = ActApplication.Instance.ACTFramework.Lookups.LookupOpportunitiesNarrow(queryCriteria, ActApplication.Instance.ApplicationState.CurrentOpportunityQuery)
                        End Select

                        If OpportunitySource IsNot Nothing Then
                            Dim OpportunityList As OpportunityList
                            OpportunityList = OpportunitySource.GetOpportunities(Nothing)
                            ActApplication.Instance.ApplicationState.SetCurrentOpportunityList(OpportunityList, OpportunitySource)
                            'similar to a ui refresh
                            If _ShowInDetailView Then
                                ActApplication.Instance.UIOpportunityManager.ShowDetailView()
                            Else
                                ActApplication.Instance.UIOpportunityManager.ShowListView()
                            End If
                        End If
                End Select
                Debug.Print(CInt(GetCurrentViewType(ActApplication.Instance)))
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Exposes the add-on version from the shared module object.
    ''' </summary>
    ReadOnly Property version() As String
        Get
            Return ThisAddon.Version
        End Get
    End Property

    Public Shared ReadOnly Property LayoutToolboxFriendlyName() As String
        Get
            Return "LaunchQueryButton"
        End Get
    End Property


    ''' <summary>
    ''' Gets or sets path to query file to run
    ''' </summary>
    <CategoryAttribute("Behavior"), EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), Description("Path of query file to run.")> _
    Public Overloads Property QueryFile() As String
        Get
            Return _FilePath
        End Get
        Set(ByVal Value As String)
            _FilePath = Value
        End Set
    End Property

    ''' <summary>
    ''' Shows the dialog to decide whether to clear or append or narrow previous lookup
    ''' </summary>
    <CategoryAttribute("Behavior"), Description("Set to true if you want to choose the type of lookup replacement, set to false to always replace the current lookup.")> _
    Public Overloads Property ShowLookupTypeDialog() As Boolean
        Get
            Return _ShowSelectLookup
        End Get
        Set(ByVal Value As Boolean)
            _ShowSelectLookup = Value
        End Set
    End Property

    ''' <summary>
    ''' Forces the results list to show in the detail view after running
    ''' </summary>
    <CategoryAttribute("Behavior"), Description("Set to true to always show results in detail view.")> _
    Public Overloads Property ShowResultsInDetailView() As Boolean
        Get
            Return _ShowInDetailView
        End Get
        Set(ByVal Value As Boolean)
            _ShowInDetailView = Value
        End Set
    End Property


    ''' <summary>
    ''' All three return False, so anything reading these flags treats the button as neither a
    ''' label, a field nor a container.
    ''' </summary>
    Public Shared Function ShouldBeConsideredLabelByMagicPanel() As Boolean
        Return False
    End Function

    Public Shared Function ShouldBeConsideredFieldByMagicPanel() As Boolean
        Return False
    End Function

    Public Shared Function ShouldBeConsideredContainerByMagicPanel() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' These menu fields are replaced on each right-click by ShowMenu.
    ''' </summary>
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOnlineHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' The previous menu is disposed before a new one is built, so repeated right-clicks do not
    ''' keep old menus alive. Handlers are attached only to the fresh items.
    ''' </summary>
    Private Sub ShowMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Me.ContextMenu1 IsNot Nothing Then Me.ContextMenu1.Dispose()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.mnuSep = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuOnlineHelp = New System.Windows.Forms.MenuItem
        ' The explicit Index values 0 to 2 match the array order: help, separator, about.
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOnlineHelp, Me.mnuSep, Me.mnuAbout})
        Me.mnuOnlineHelp.Index = 0
        Me.mnuOnlineHelp.Text = "Online help"
        Me.mnuSep.Index = 1
        ' A Text of a single hyphen makes the item draw as a separator line.
        Me.mnuSep.Text = "-"
        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "About..."
        AddHandler Me.mnuOnlineHelp.Click, AddressOf Me.OnlineHelp
        AddHandler Me.mnuAbout.Click, AddressOf Register

        ' e.X and e.Y are relative to the button, which is the control the menu is shown against.
        Me.ContextMenu1.Show(Me, New System.Drawing.Point(e.X, e.Y))
    End Sub


    Private Sub OnlineHelp(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ThisAddon.OpenOnlineManual()
    End Sub

    ''' <summary>
    ''' Uses the same lazy registration setup as the click handler. It opens the About window
    ''' without the access check, so it still responds when the click is blocked.
    ''' </summary>
    Private Sub Register(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'REGISTRATION CHECK
        If ThisAddon.Registration Is Nothing Then
            ThisAddon.InitializeRegistration()
            ThisAddon.Registration.InitializationAfterLogon()
        End If

        ThisAddon.Registration.ShowAboutWindow()
    End Sub

    ''' <summary>
    ''' Only the right mouse button opens the menu; a left click still raises Click through the base
    ''' Button.
    ''' </summary>
    Private Sub LaunchButton_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.ShowMenu(sender, e)
        End If
    End Sub


End Class
End Namespace
