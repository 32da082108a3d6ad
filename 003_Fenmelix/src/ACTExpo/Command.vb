' Ties one add-on into the Act! UI. It registers a tools-menu command whose URN is built from the
' command name, then places a menu entry carrying that URN and a toolbar button in each view. Menu
' visibility per view lives only in memory. Toolbar visibility per view is read from and written
' to a registry key under the add-on's own key, so it survives restarts. Toolbar buttons are found
' again by a string tag, so adding replaces an existing button in place and removal works across
' all views. Callers set the visibility flags first, then call AddToolbarButtonAndMenuItem when a
' view is shown, since both halves check those flags.
Imports DevComponents.DotNetBar
Imports Act.Framework
Imports Act.UI.Core
Imports Act.UI
Imports Microsoft.Win32


Namespace ACTExpo

    Public Class Command

#Region "Declarations"

        ''' <summary>
        ''' Application handle used to register the command and to reach the "Connected Menus"
        ''' command bars.
        ''' </summary>
        Private _ACTAPPL As Act.UI.ActApplication

        Private _CommandName As String

        ''' <summary>
        ''' Delegate run by MenuClicked with the text the command passes in.
        ''' </summary>
        Private _SubToBeLaunched As ACTExpo.LaunchAddonSub

        Private _Addon As FenmelixAddon

        Private _Icon As System.Drawing.Icon

        ''' <summary>
        ''' One flag per ViewType value, indexed by the view's numeric value, so it only works while
        ''' the enum's values run from 0 to count minus 1. All flags start False and are never
        ''' persisted.
        ''' </summary>
        Private _bShouldShowMenu(System.Enum.GetValues(GetType(ACTFunctions.ViewType)).Length - 1) As Boolean

        ''' <summary>
        ''' Command URN, shared by the registered command, the menu button and the new toolbar
        ''' button's name; GetParentControlURN derives the tools menu from it.
        ''' </summary>
        Private _urn As String

        ''' <summary>
        ''' Indexed by view to give that view's toolbar Bar, which may be Nothing, as every caller
        ''' checks.
        ''' </summary>
        Private _ActTopWindow As ACTExpo.ActTopWindow

        ''' <summary>
        ''' Per-add-on registry key holding the Toolbar* values that ShouldShowToolbarButton reads
        ''' and writes.
        ''' </summary>
        Private Key As RegistryKey
        Private _ToolbarButtonTagID As String

#End Region

        ''' <summary>
        ''' Takes the command name from the add-on's name and builds the tag from its code; the
        ''' other constructor takes both from the caller instead.
        ''' </summary>
        Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication, ByVal Addon As FenmelixAddon, _
            ByVal Icon As System.Drawing.Icon, ByVal SubToBeLaunched As LaunchAddonSub)

            _ACTAPPL = ACTAPPL
            _Addon = Addon
            _CommandName = _Addon.Name
            _SubToBeLaunched = SubToBeLaunched
            _Icon = Icon

            _ActTopWindow = New ActTopWindow(ACTAPPL, Addon)

            ' Slashes in the name are replaced so the name stays one URN segment: a name
            ' "Sales/Tools" gives a URN ending in /tools/Sales-Tools, and GetParentControlURN
            ' still yields the tools menu.
            _urn = "act-ui://com.act/application/menu/tools/" & _CommandName.Replace("/", "-")

            ' Registration happens in the constructor, so the URN is registered before any menu
            ' item or button refers to it.
            ACTAPPL.RegisterCommand(_urn, AddressOf MenuClicked, RegisterType.None)

            ' CreateSubKey opens the key if it exists and creates it otherwise, so Key is usable
            ' even on first run.
            Key = Registry.CurrentUser.CreateSubKey(_Addon.RegistryKey & "\Application\Integrate")

            ' The tag is how a view's button is found again.
            ' RemoveToolbarButtonsAndMenuItemFromAllViews uses this stored tag to find the buttons.
            _ToolbarButtonTagID = "Fenmelix" & _Addon.Code

        End Sub

        Public Sub New(ByVal ACTAPPL As Act.UI.ActApplication, ByVal Addon As FenmelixAddon, _
            ByVal CommandName As String, ByVal ToolbarButtonTagID As String, ByVal Icon As Drawing.Icon, ByVal SubToBeLaunched As LaunchAddonSub)

            _ACTAPPL = ACTAPPL
            _Addon = Addon
            _CommandName = CommandName
            _SubToBeLaunched = SubToBeLaunched
            _Icon = Icon

            _ActTopWindow = New ActTopWindow(ACTAPPL, Addon)

            _urn = "act-ui://com.act/application/menu/tools/" & _CommandName.Replace("/", "-")

            ACTAPPL.RegisterCommand(_urn, AddressOf MenuClicked, RegisterType.None)

            Key = Registry.CurrentUser.CreateSubKey(_Addon.RegistryKey & "\Application\Integrate")

            ' Two commands sharing a tag would find and replace each other's buttons, since lookup
            ' returns the first item with that tag.
            _ToolbarButtonTagID = ToolbarButtonTagID

        End Sub


        ''' <summary>
        ''' Handler given to RegisterCommand; forwards the argument unchanged to the launch
        ''' delegate.
        ''' </summary>
        Private Sub MenuClicked(ByVal Text As String)
            _SubToBeLaunched.Invoke(Text)
        End Sub

#Region " MenuItems "

        ''' <summary>
        ''' Default property, so cmd(view) = True sets the flag; it only records intent, and
        ''' UpdateMenuItem is what acts on it.
        ''' </summary>
        Default Public Property ShouldShowMenuItem(ByVal view As ACTFunctions.ViewType) As Boolean
            Get
                Return _bShouldShowMenu(view)
            End Get
            Set(ByVal value As Boolean)
                _bShouldShowMenu(view) = value
            End Set
        End Property

        ''' <summary>
        ''' The views the add-on works in, offered in the Integrate dialog: those its menu item is set
        ''' to show in.
        ''' </summary>
        Public ReadOnly Property AllowedViews(ByVal view As ACTFunctions.ViewType) As Boolean
            Get
                Return _bShouldShowMenu(view)
            End Get
        End Property

#End Region

#Region " Toolbar Buttons "

        ''' <summary>
        ''' Stored as the string form of CInt(Boolean): True becomes "-1" and False "0", and a
        ''' missing value reads as "0", so False. Views without a case here always read False and
        ''' ignore writes.
        ''' </summary>
        Public Property ShouldShowToolbarButton(ByVal view As ACTFunctions.ViewType) As Boolean
            Get
                Select Case view
                    Case ACTFunctions.ViewType.CompanyDetails
                        Return Key.GetValue("ToolbarCompanyDetails", "0") = "-1"
                    Case ACTFunctions.ViewType.CompanyList
                        Return Key.GetValue("ToolbarCompanyList", "0") = "-1"
                    Case ACTFunctions.ViewType.ContactDetails
                        Return Key.GetValue("ToolbarContactDetails", "0") = "-1"
                    Case ACTFunctions.ViewType.ContactList
                        Return Key.GetValue("ToolbarContactList", "0") = "-1"
                    Case ACTFunctions.ViewType.GroupDetails
                        Return Key.GetValue("ToolbarGroupDetails", "0") = "-1"
                    Case ACTFunctions.ViewType.GroupList
                        Return Key.GetValue("ToolbarGroupList", "0") = "-1"
                    Case ACTFunctions.ViewType.OpportunityDetails
                        Return Key.GetValue("ToolbarOpportunityDetails", "0") = "-1"
                    Case ACTFunctions.ViewType.OpportunityList
                        Return Key.GetValue("ToolbarOpportunityList", "0") = "-1"
                    Case ACTFunctions.ViewType.TaskList
                        ' TaskList and ReportList use value names that differ from the view names
                        ' (ToolbarTask, ToolbarReports); the getter and setter must keep using the
                        ' same names.
                        Return Key.GetValue("ToolbarTask", "0") = "-1"
                    Case ACTFunctions.ViewType.Calendar
                        Return Key.GetValue("ToolbarCalendar", "0") = "-1"
                    Case ACTFunctions.ViewType.ReportList
                        Return Key.GetValue("ToolbarReports", "0") = "-1"
                    Case ACTFunctions.ViewType.Dashboard
                        Return Key.GetValue("ToolbarDashBoard", "0") = "-1"
                    Case ACTFunctions.ViewType.HistoryList
                        Return Key.GetValue("ToolbarHistoryList", "0") = "-1"
                    Case Else
                        Return False
                End Select
            End Get
            Set(ByVal Value As Boolean)
                Select Case view
                    Case ACTFunctions.ViewType.CompanyDetails
                        ' Example: Value True gives CInt = -1, stored as "-1", which the getter
                        ' compares equal and returns True.
                        Key.SetValue("ToolbarCompanyDetails", CStr(CInt(Value)))
                    Case ACTFunctions.ViewType.CompanyList
                        Key.SetValue("ToolbarCompanyList", CStr(CInt(Value)))
                    Case ACTFunctions.ViewType.ContactDetails
                        Key.SetValue("ToolbarContactDetails", CStr(CInt(Value)))
                    Case ACTFunctions.ViewType.ContactList
                        Key.SetValue("ToolbarContactList", CStr(CInt(Value)))
                    Case ACTFunctions.ViewType.GroupDetails
                        Key.SetValue("ToolbarGroupDetails", CStr(CInt(Value)))
                    Case ACTFunctions.ViewType.GroupList
                        Key.SetValue("ToolbarGroupList", CStr(CInt(Value)))
                    Case ACTFunctions.ViewType.OpportunityDetails
                        Key.SetValue("ToolbarOpportunityDetails", CStr(CInt(Value)))
                    Case ACTFunctions.ViewType.OpportunityList
                        Key.SetValue("ToolbarOpportunityList", CStr(CInt(Value)))
                    Case ACTFunctions.ViewType.TaskList
                        Key.SetValue("ToolbarTask", CStr(CInt(Value)))
                    Case ACTFunctions.ViewType.Calendar
                        Key.SetValue("ToolbarCalendar", CStr(CInt(Value)))
                    Case ACTFunctions.ViewType.ReportList
                        Key.SetValue("ToolbarReports", CStr(CInt(Value)))
                    Case ACTFunctions.ViewType.Dashboard
                        Key.SetValue("ToolbarDashBoard", CStr(CInt(Value)))
                    Case ACTFunctions.ViewType.HistoryList
                        Key.SetValue("ToolbarHistoryList", CStr(CInt(Value)))
                End Select
            End Set
        End Property

#End Region

#Region " View Change Operations (Add/Remove Toolbar Button or Menu Item)"

#Region " Menu Item Adds "

        ''' <summary>
        ''' None is skipped; otherwise the menu item is refreshed first and then the toolbar button,
        ''' each checking its own flag.
        ''' </summary>
        Public Sub AddToolbarButtonAndMenuItem(ByVal view As ACTFunctions.ViewType)
            If view = ACTFunctions.ViewType.None Then Exit Sub

            UpdateMenuItem(view)
            AddToolbarButton(view)

        End Sub

        Public Sub AddToolbarButton(ByVal viewType As ACTFunctions.ViewType)
            ' Adds only when the registry flag for this view is set; this method never removes a
            ' button when the flag is off.
            If ShouldShowToolbarButton(viewType) Then AddToolbarButton(_ActTopWindow(viewType), _CommandName, _ToolbarButtonTagID, _Icon, _urn)
        End Sub

        ''' <summary>
        ''' Re-adding does not duplicate: an existing button with the same tag is removed and the
        ''' new one is inserted at its old index, so repeated view changes keep one button in a
        ''' stable place. Any exception is swallowed and leaves the bar as it was at that point.
        ''' </summary>
        Private Sub AddToolbarButton(ByVal Bar As Bar, ByVal ButtonName As String, ByVal ToolbarButtonTagID As String, ByVal Icon As Drawing.Icon, ByVal urn As String)
            Dim Position As Int32 = -1
            Try
                If Not (Bar Is Nothing) Then
                    'Ensure it isn't already in the toolbar       
                    Dim ToolBarButton As ButtonItem = GetToolbarButton(Bar, ToolbarButtonTagID, Position)
                    If Not ToolBarButton Is Nothing Then Bar.Items.Remove(ToolBarButton)

                    ' The URN becomes the item's name and ButtonName its text.
                    ToolBarButton = New ButtonItem(urn, ButtonName)

                    ToolBarButton.Icon = Icon
                    ' The tooltip prefers the add-on's alias when it is non-empty.
                    If _Addon.AliasName <> String.Empty Then
                        ToolBarButton.Tooltip = _Addon.AliasName
                    Else
                        ToolBarButton.Tooltip = ButtonName
                    End If
                    ToolBarButton.Tag = ToolbarButtonTagID

                    ' Position stays -1 when no earlier button was found, and in that case the new
                    ' button is appended at the end.
                    If Position >= 0 Then
                        Bar.Items.Add(ToolBarButton, Position)
                    Else
                        Bar.Items.Add(ToolBarButton)
                    End If

                    ToolBarButton.Visible = True
                    ToolBarButton.Enabled = True

                    ForceBarRedraw(Bar)
                End If
            Catch ex As Exception

            End Try
        End Sub

#End Region

#Region " Menu Item Removals "

        Public Sub RemoveToolbarButton(ByVal ViewType As ACTFunctions.ViewType)
            RemoveToolbarButton(ViewType, _ToolbarButtonTagID)
        End Sub

        ''' <summary>
        ''' ButtonName is matched against each item's Tag, not its name, so a tag value must be
        ''' passed here.
        ''' </summary>
        Public Sub RemoveToolbarButton(ByVal ViewType As ACTFunctions.ViewType, ByVal ButtonName As String)
            Try
                Dim Bar As Bar = _ActTopWindow(ViewType)
                If Not (Bar Is Nothing) Then
                    Dim ToolBarButton As ButtonItem = GetToolbarButton(Bar, ButtonName, Nothing)
                    If Not ToolBarButton Is Nothing Then
                        Bar.Items.Remove(ToolBarButton)
                        ForceBarRedraw(Bar)
                    End If
                End If
            Catch ex As Exception

            End Try
        End Sub


        ''' <summary>
        ''' Removes only the toolbar buttons with this command's tag; the menu item is left as it
        ''' is.
        ''' </summary>
        Public Sub RemoveToolbarButtonsAndMenuItemFromAllViews()
            RemoveToolbarButtonsFromAllViews(_ToolbarButtonTagID)
        End Sub


        ''' <summary>
        ''' Walks every ViewType value as an integer index. Unlike the single-view removal, it does
        ''' not redraw the bars. An exception on one view ends the loop, so later views keep their
        ''' buttons.
        ''' </summary>
        Public Sub RemoveToolbarButtonsFromAllViews(ByVal ButtonName As String)
            Dim Count As Int32
            Try
                For Count = 0 To (System.Enum.GetValues(GetType(ACTFunctions.ViewType)).Length - 1)
                    Dim Bar As Bar = _ActTopWindow(Count)
                    If Not (Bar Is Nothing) Then
                        Dim ToolBarButton As ButtonItem = GetToolbarButton(Bar, ButtonName, Nothing)
                        If Not ToolBarButton Is Nothing Then
                            Bar.Items.Remove(ToolBarButton)
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Finds the button by this command's tag and renames it. The tag is unchanged, so later
        ''' lookups and removals still find it. Unlike the other bar operations, exceptions here
        ''' reach the caller.
        ''' </summary>
        Public Sub ChangeToolbarButtonIcon(ByVal ViewType As ACTFunctions.ViewType, ByVal NewButtonName As String, ByVal newIcon As Drawing.Icon)
            Dim Bar As Bar = _ActTopWindow(ViewType)
            If Not (Bar Is Nothing) Then
                Dim ToolBarButton As ButtonItem = GetToolbarButton(Bar, _ToolbarButtonTagID, Nothing)
                If Not ToolBarButton Is Nothing Then
                    ToolBarButton.Icon = newIcon
                    ToolBarButton.Name = NewButtonName
                    ToolBarButton.Tooltip = NewButtonName
                    ForceBarRedraw(Bar)
                End If
            End If
        End Sub

#End Region

#Region " Utility Functions "

        ''' <summary>
        ''' Linear scan that returns the first item whose Tag is a String equal to the given ID and
        ''' sets Position to its index. Position is left untouched when nothing matches, which is
        ''' how AddToolbarButton detects the append case. Errors are swallowed and give Nothing.
        ''' </summary>
        Private Function GetToolbarButton(ByVal Bar As Bar, ByVal ToolbarButtonTagID As String, ByRef Position As Int32) As ButtonItem
            Dim Count As Int32
            Try
                If Not (Bar Is Nothing) Then
                    For Count = 0 To Bar.Items.Count - 1
                        If TypeOf Bar.Items(Count).Tag Is String Then
                            If Bar.Items(Count).Tag = ToolbarButtonTagID Then
                                Position = Count
                                Return (CType(Bar.Items(Count), ButtonItem))
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try
            Return Nothing
        End Function

        Private Sub ForceBarRedraw(ByVal Bar As Bar)
            ' Suspend and Resume bracket the two size nudges so the bar lays out once at the end.
            Bar.SuspendLayout()
            'Randomly called methods 'fix' the problem where a button embedded in the toolbar doesn't redraw
            '  when added to the toolbar, not a great fix, but works.
            Bar.SetSize(New Size(1, 0))
            Bar.SetSize(New Size(-1, 0))
            Bar.ResumeLayout()
        End Sub

#End Region

#End Region

        ''' <summary>
        ''' True re-creates the menu entry enabled. False only disables an existing entry, so a view
        ''' where the item should not show still shows it, disabled.
        ''' </summary>
        Public Sub UpdateMenuItem(ByVal view As ACTFunctions.ViewType)
            If Me.ShouldShowMenuItem(view) = True Then
                AddMenuItem()
            Else
                Try
                    DisableMenuItem()
                Catch ex As Exception ' Avoid bug with unexplainable exception sometimes in Act! 8 when menu item doesn't yet exist.
                End Try
            End If
        End Sub

        Public Sub AddMenuItem()
            Try
                ' Removing first keeps repeated calls from stacking duplicate entries under the
                ' tools menu.
                RemoveMenuItem()
            Catch ex As Exception 'Fix a bug with ACT! 8 when the item doesn't yet exist.

            End Try
            Try
                ' The button carries _urn, the same URN passed to RegisterCommand, and is attached
                ' under the tools menu found from that URN.
                Dim CmdBarBtn As New CommandBarButton(_CommandName, _CommandName, Nothing, _urn, _Icon, CType(2, CommandBarControl.ItemDisplayStyle), False)
                Dim parent As CommandBarControl = _ACTAPPL.Explorer.CommandBarCollection("Connected Menus").ControlCollection(GetParentControlURN(_urn))
                If Not (parent Is Nothing) Then
                    parent.AddSubItem(CmdBarBtn)
                Else
                    ' This exception is caught just below, so AddMenuItem quietly does nothing
                    ' when the parent menu is missing.
                    Throw New System.Exception("ParentMenu is nothing")
                End If
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Not wrapped in Try, so a failing lookup reaches the caller; UpdateMenuItem guards its
        ''' call.
        ''' </summary>
        Public Sub DisableMenuItem()
            Dim ThisControl As CommandBarControl = _ACTAPPL.Explorer.CommandBarCollection("Connected Menus").ControlCollection(_urn)
            If Not (ThisControl Is Nothing) Then
                ThisControl.Enabled = False
            End If
        End Sub


        Public Sub RemoveMenuItem()
            Try
                ' The entry is looked up by its own URN and removed from the parent derived from
                ' it; a missing entry or any error leaves the menus unchanged.
                Dim ThisControl As CommandBarControl = _ACTAPPL.Explorer.CommandBarCollection("Connected Menus").ControlCollection(_urn)
                If Not (ThisControl Is Nothing) Then
                    _ACTAPPL.Explorer.CommandBarCollection("Connected Menus").ControlCollection(GetParentControlURN(_urn)).RemoveSubItem(ThisControl)
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Drops the last path segment: for .../menu/tools/MyAddon it returns .../menu/tools. The
        ''' URNs built in the constructors always contain a slash, so LastIndexOf does not return -1
        ''' here.
        ''' </summary>
        Private Function GetParentControlURN(ByVal urn As String) As String
            Return urn.Substring(0, urn.LastIndexOf("/"))
        End Function

        Public Shared Sub ClickMenuItem(ByVal command As String, ByVal ACTAPP As ActApplication)
            ' CObj makes the call late-bound, so MenuToolbarManager is reached on the runtime
            ' object. The item is looked up by name and clicked only when the lookup gives an
            ' item.
            Dim item As DevComponents.DotNetBar.BaseItem = CObj(ACTAPP).MenuToolbarManager.Items(command)
            If Not (item Is Nothing) Then item.RaiseClick()
        End Sub

        ''' <summary>
        ''' Uses the same late-bound lookup as ClickMenuItem but returns the item without clicking
        ''' it.
        ''' </summary>
        Public Shared Function GetMenuItem(ByVal command As String, ByVal ACTAPP As ActApplication) As Object
            Dim item As BaseItem = CObj(ACTAPP).MenuToolbarManager.Items(command)
            Return item
        End Function

    End Class

End Namespace
