' Adds one command of the add-on to the Act application, registering a handler under a URN in the
' Tools menu and placing or removing a matching menu item and toolbar buttons as the view changes.
' Clicks reach the delegate passed to the constructor through MenuClicked. Whether the menu item
' shows is an in-memory flag per view, while whether the toolbar icon shows is read from the
' current user's registry on each call. Each add step first removes any control with the same URN,
' and errors from the host are swallowed, so a missing toolbar or menu leaves the command silently
' absent.
Imports System.Reflection
Imports Act.UI.Core
Imports Microsoft.Win32
Imports Act.UI

Namespace Common
Friend Class Command

    Private _Handler As Act.UI.CommandHandler
    Private _CommandName As String
    Private urn As String
    Private _SubToBeLaunched As LaunchAddonSub
    Private Icon As Icon
    ''' <summary>
    ''' One flag per ViewType, indexed by the enum's integer value; the bound 10 gives eleven slots
    ''' for the ten values 0 to 9.
    ''' </summary>
    Private _bShouldShowMenu(10) As Boolean
    Private Key As RegistryKey

    Public Sub New(ByVal CommandName As String, ByVal IconName As String, ByVal SubToBeLaunched As LaunchAddonSub)
        _Handler = New Act.UI.CommandHandler(AddressOf MenuClicked)
        _CommandName = CommandName
        _SubToBeLaunched = SubToBeLaunched
        urn = "act-ui://com.act/application/menu/tools/" & _CommandName
        Plugin.ACTAPPL.RegisterCommand(urn, _Handler, RegisterType.Application)
        If IconName <> String.Empty Then
            ' The resource name is the assembly's simple name (the text before the first comma of
            ' FullName) plus a dot and IconName, for example "MyAddon.dial.ico". With no icon, all
            ' toolbar add and remove methods do nothing.
            Icon = New Icon(Assembly.GetExecutingAssembly().GetManifestResourceStream(Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & "." & IconName))
        End If
    End Sub

    Private Sub MenuClicked(ByVal Text As String)
        ' Passes the text the host supplies with the click straight to the delegate given to the
        ' constructor.
        _SubToBeLaunched.Invoke(Text)
    End Sub

    ''' <summary>
    ''' The menu item follows the in-memory ShouldShowMenu flag for the view, while the toolbar icon
    ''' follows the registry value read by ShouldShowIcon.
    ''' </summary>
    Public Sub UpdateToolbarAndMenu(ByVal view As CurrentView.ViewType)
        UpdateMenuItem(view)
        UpdateToolbarIcon(view)
    End Sub

    Public Sub UpdateMenuItem(ByVal view As CurrentView.ViewType)
        If ShouldShowMenu(view) Then
            AddMenuItem()
        Else
            Try
                RemoveMenuItem()
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Sub UpdateToolbarIcon(ByVal view As CurrentView.ViewType)
        If ShouldShowIcon(view) Then
            AddToolbarIcon(view)
        Else
            Try
                RemoveToolbarIcon(view)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Sub RemoveAll()
        Try
            ' Revokes the registration first, ignoring failure, then removes the menu item and the
            ' buttons from every command bar.
            Plugin.ACTAPPL.RevokeCommand(urn)
        Catch ex As Exception
        End Try
        RemoveMenuItem()
        RemoveToolbarIcons()
    End Sub

    Public Sub RemoveMenuItem()
        Try
            Dim commandbarcontrol As CommandBarControl
            ' Menu items live in the "Connected Menus" command bar. The item is found by its URN
            ' and detached from its parent, whose URN is this one without its last segment.
            commandbarcontrol = Plugin.ACTAPPL.Explorer.CommandBarCollection.Item("Connected Menus").ControlCollection.Item(urn)
            If commandbarcontrol IsNot Nothing Then
                Plugin.ACTAPPL.Explorer.CommandBarCollection.Item("Connected Menus").ControlCollection.Item(Me.GetParentControlURN(urn)).RemoveSubItem(commandbarcontrol)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub RemoveToolbarIcon(ByVal View As CurrentView.ViewType)
        If Icon IsNot Nothing Then
            Dim viewName As String = GetViewName(View)
            Try
                Dim commandbarcontrol As CommandBarControl
                ' Each pass looks up the toolbar named for the view and removes this command's
                ' control if present. A failed lookup on one pass is ignored and the loop goes on.
                For i As Integer = 0 To Plugin.ACTAPPL.Explorer.CommandBarCollection.Count - 1
                    Try
                        commandbarcontrol = Plugin.ACTAPPL.Explorer.CommandBarCollection.Item(viewName).ControlCollection.Item(urn)
                        If commandbarcontrol IsNot Nothing Then
                            Plugin.ACTAPPL.Explorer.CommandBarCollection.Item(viewName).ControlCollection.Remove(commandbarcontrol)
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Sub RemoveToolbarIcons()
        If Icon IsNot Nothing Then
            Try
                Dim commandbarcontrol As CommandBarControl
                ' Walks every command bar by index, so the button is removed from whichever
                ' toolbars hold it, regardless of view.
                For i As Integer = 0 To Plugin.ACTAPPL.Explorer.CommandBarCollection.Count - 1
                    Try
                        commandbarcontrol = Plugin.ACTAPPL.Explorer.CommandBarCollection.Item(i).ControlCollection.Item(urn)
                        If commandbarcontrol IsNot Nothing Then
                            Plugin.ACTAPPL.Explorer.CommandBarCollection.Item(i).ControlCollection.Remove(commandbarcontrol)
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Sub RemoveContactDetailToolbarIcon()
        If Me.Icon IsNot Nothing Then
            Try
                Dim commandbarcontrol As CommandBarControl
                Try
                    commandbarcontrol = Plugin.ACTAPPL.Explorer.CommandBarCollection.Item("Contact Detail Toolbar").ControlCollection.Item(urn)
                    If commandbarcontrol IsNot Nothing Then
                        Plugin.ACTAPPL.Explorer.CommandBarCollection.Item("Contact Detail Toolbar").ControlCollection.Remove(commandbarcontrol)
                    End If
                Catch ex As Exception
                End Try
            Catch ex As Exception
            End Try

        End If
    End Sub

    Public Sub AddMenuItem()

        Try
            ' Removing first keeps repeated view changes from adding a second item with the same
            ' URN.
            RemoveMenuItem()
        Catch ex As Exception
        End Try

        Try
            ' Unlike the toolbar buttons, the menu item is built with ShowCaptionAlways, so the
            ' command name is always displayed.
            Dim commandbarbutton As New CommandBarButton(_CommandName, _CommandName, Nothing, urn, Me.Icon, CommandBarControl.ItemDisplayStyle.ShowCaptionAlways, False)
            Dim parentControl As CommandBarControl = Plugin.ACTAPPL.Explorer.CommandBarCollection.Item("Connected Menus").ControlCollection.Item(Me.GetParentControlURN(Me.urn))
            If parentControl IsNot Nothing Then
                parentControl.AddSubItem(commandbarbutton)
            Else
                ' A missing parent menu is thrown into the empty Catch below, so the item is
                ' simply not added.
                Throw New Exception("ParentMenu is nothing")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub AddContactDetailToolbarIcon()
        Dim commandbarbutton As CommandBarButton
        Dim toolbar As CommandBar

        If Me.Icon IsNot Nothing Then
            toolbar = Nothing
            'Try to remove the icon to ensure no double-creation.
            Try
                RemoveContactDetailToolbarIcon()
            Catch ex As Exception

            End Try

            Try
                commandbarbutton = New CommandBarButton(_CommandName, _CommandName, Nothing, urn, Me.Icon)
                toolbar = Plugin.ACTAPPL.Explorer.CommandBarCollection.Item("Contact Detail Toolbar")

                If toolbar IsNot Nothing Then
                    toolbar.ControlCollection.Add(commandbarbutton)
                Else
                    Throw New Exception("Unable to get Contact Detail Toolbar")
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Sub AddToolbarIcon(ByVal View As CurrentView.ViewType)
        Dim commandbarbutton As CommandBarButton
        Dim toolbar As CommandBar

        If Me.Icon IsNot Nothing Then
            'Try to remove the icon to ensure no double-creation.
            Try
                RemoveToolbarIcon(View)
            Catch ex As Exception
            End Try

            Try
                toolbar = Nothing
                commandbarbutton = New CommandBarButton(_CommandName, _CommandName, Nothing, urn, Me.Icon)
                ' The toolbar is looked up by the name GetViewName gives for the view, and any
                ' existing button was removed just above.
                toolbar = Plugin.ACTAPPL.Explorer.CommandBarCollection(GetViewName(View))

                If toolbar IsNot Nothing Then
                    toolbar.ControlCollection.Add(commandbarbutton)
                Else
                    Throw New Exception("Unable to get Toolbar " & View.ToString())
                End If
            Catch ex As Exception
            End Try

        End If
    End Sub

    Public Sub AddToolbarIcons(ByVal Views() As CurrentView.ViewType)
        Dim commandbarbutton As CommandBarButton
        Dim toolbar As CommandBar

        If Me.Icon IsNot Nothing Then
            'Try to remove the icons to ensure no double-creation.
            Try
                RemoveToolbarIcons()
            Catch ex As Exception

            End Try

            Try
                toolbar = Nothing
                ' One button instance is added to every listed toolbar. If a toolbar is missing,
                ' the throw ends the loop, so the views after it in the array get no button.
                commandbarbutton = New CommandBarButton(_CommandName, _CommandName, Nothing, urn, Me.Icon)
                For i As Integer = 0 To Views.GetUpperBound(0)
                    toolbar = Plugin.ACTAPPL.Explorer.CommandBarCollection(GetViewName(Views(i)))
                    If toolbar IsNot Nothing Then
                        toolbar.ControlCollection.Add(commandbarbutton)
                    Else
                        Throw New Exception("Unable to get Toolbar " & i)
                    End If
                Next
            Catch ex As Exception
            End Try

        End If
    End Sub

    Private Function GetParentControlURN(ByVal urn As String) As String
        Return urn.Substring(0, urn.LastIndexOf("/"))
    End Function

    Private Function GetViewName(ByVal view As CurrentView.ViewType) As String
        ' Maps each view to its toolbar's name in the command bar collection. The calendar name
        ' has no spaces and the dashboard name has no "Toolbar" suffix, unlike the others. Any
        ' value not listed yields Nothing.
        Select Case view
            Case CurrentView.ViewType.Calendar : Return "CalendarToolbar"
            Case CurrentView.ViewType.CompanyDetail : Return "Company Detail Toolbar"
            Case CurrentView.ViewType.CompanyList : Return "Company List Toolbar"
            Case CurrentView.ViewType.ContactDetail : Return "Contact Detail Toolbar"
            Case CurrentView.ViewType.ContactList : Return "Contact List Toolbar"
            Case CurrentView.ViewType.Dashboard : Return "Dashboard"
            Case CurrentView.ViewType.GroupDetail : Return "Group Detail Toolbar"
            Case CurrentView.ViewType.GroupList : Return "Group List Toolbar"
            Case CurrentView.ViewType.OpportunityList : Return "Opportunity List Toolbar"
            Case CurrentView.ViewType.TaskList : Return "Task List Toolbar"
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Default indexed property, so an instance can be read as cmd(view). The flags are held only
    ''' in memory and start False for every view.
    ''' </summary>
    Default Public Property ShouldShowMenu(ByVal view As CurrentView.ViewType) As Boolean
        Get
            Return _bShouldShowMenu(view)
        End Get
        Set(ByVal value As Boolean)
            _bShouldShowMenu(view) = value
        End Set
    End Property

    Public Property ShouldShowIcon(ByVal view As CurrentView.ViewType) As Boolean
        Get
            ' The key is opened, or created on first use, as an "Application\Integrate" subkey
            ' under the add-on's key in the current user's hive. The Finally closes it after the
            ' return value is computed.
            Key = Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & "\Application\Integrate")
            Try
            Select Case view
                Case CurrentView.ViewType.Calendar
                    ' A view shows the icon only when its stored value is "-1", the string the
                    ' setter writes for True. Every view except ContactDetail defaults to "0", so
                    ' only the contact detail toolbar shows the icon before any choice is saved.
                    Return Key.GetValue("ToolbarCalendar", "0") = "-1"
                Case CurrentView.ViewType.CompanyDetail
                    Return Key.GetValue("ToolbarCompany", "0") = "-1"
                Case CurrentView.ViewType.CompanyList
                    Return Key.GetValue("ToolbarCompanyList", "0") = "-1"
                Case CurrentView.ViewType.ContactDetail
                    Return Key.GetValue("ToolbarContact", "-1") = "-1"
                Case CurrentView.ViewType.ContactList
                    Return Key.GetValue("ToolbarContactList", "0") = "-1"
                Case CurrentView.ViewType.Dashboard
                    Return Key.GetValue("ToolbarDashBoard", "0") = "-1"
                Case CurrentView.ViewType.GroupDetail
                    Return Key.GetValue("ToolbarGroup", "0") = "-1"
                Case CurrentView.ViewType.GroupList
                    Return Key.GetValue("ToolbarGroupList", "0") = "-1"
                Case CurrentView.ViewType.OpportunityList
                    Return Key.GetValue("ToolbarOpportunity", "0") = "-1"
                Case CurrentView.ViewType.TaskList
                    Return Key.GetValue("ToolbarTask", "0") = "-1"
                Case Else
                    Return False
            End Select
            Finally
                Key.Close()
            End Try

        End Get
        Set(ByVal value As Boolean)
            Key = Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & "\Application\Integrate")
            Select Case view
                Case CurrentView.ViewType.Calendar
                    ' CInt(True) is -1 in Visual Basic, so True is stored as "-1" and False as
                    ' "0", matching the getter. A view outside the list writes nothing.
                    Key.SetValue("ToolbarCalendar", CStr(CInt(value)))
                Case CurrentView.ViewType.CompanyDetail
                    Key.SetValue("ToolbarCompany", CStr(CInt(value)))
                Case CurrentView.ViewType.CompanyList
                    Key.SetValue("ToolbarCompanyList", CStr(CInt(value)))
                Case CurrentView.ViewType.ContactDetail
                    Key.SetValue("ToolbarContact", CStr(CInt(value)))
                Case CurrentView.ViewType.ContactList
                    Key.SetValue("ToolbarContactList", CStr(CInt(value)))
                Case CurrentView.ViewType.Dashboard
                    Key.SetValue("ToolbarDashBoard", CStr(CInt(value)))
                Case CurrentView.ViewType.GroupDetail
                    Key.SetValue("ToolbarGroup", CStr(CInt(value)))
                Case CurrentView.ViewType.GroupList
                    Key.SetValue("ToolbarGroupList", CStr(CInt(value)))
                Case CurrentView.ViewType.OpportunityList
                    Key.SetValue("ToolbarOpportunity", CStr(CInt(value)))
                Case CurrentView.ViewType.TaskList
                    Key.SetValue("ToolbarTask", CStr(CInt(value)))

            End Select

        End Set
    End Property

End Class
End Namespace
