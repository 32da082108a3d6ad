' Installs and removes the plug-in's command in the ACT user interface: a Tools menu entry bound
' to a command handler, and an icon button on up to nine view toolbars. When the Tools entry
' already exists, AddMenuItem first calls RemoveMenuItem, so repeated calls replace the entry
' rather than duplicate it. Which toolbars get the button is read from the current-user registry,
' falling back to a clsDefaultViews instance. Both public methods build the same command URN from
' the application name, and RemoveMenuItem finds the controls again by that URN. Errors outside
' the per-toolbar steps are shown in a FormError dialog instead of being thrown to the caller.
Imports Microsoft.Win32
Imports System.Reflection


Public Class clsMenusToolbarManager

    Private _ACTAPP As ACT.UI.ActApplication
    Private _ErrorLog As clsTraceLog
    ''' <summary>
    ''' Toolbar names as the ACT explorer looks them up. Each name's position must equal the value
    ''' of the matching Views member, because bars are fetched by using the enum as an index, and
    ''' RemoveMenuItem walks every entry.
    ''' </summary>
    Private sViews() As String = {"Contact Detail Toolbar", _
          "Contact List Toolbar", "Company Detail Toolbar", _
          "Company List Toolbar", "Group Detail Toolbar", _
          "Group List Toolbar", "Opportunity List Toolbar", _
          "CalendarToolbar", "Task List Toolbar"}

    ''' <summary>
    ''' Indexes into sViews; reordering these members without reordering the array would attach the
    ''' button to the wrong toolbar.
    ''' </summary>
    Private Enum Views
        ContactDetail
        ContactList
        CompanyDetail
        CompanyList
        GroupDetail
        GroupList
        OppList
        Calendar
        TaskList
    End Enum

    Sub New(ByVal ACTAPP As ACT.UI.ActApplication, _
            ByVal ErrorLog As clsTraceLog)

        _ACTAPP = ACTAPP
        _ErrorLog = ErrorLog
    End Sub

    ' Add item to Act tools menu, toolbars and views
    Public Sub AddMenuItem(ByVal AppName As String, _
                    ByVal MenuText As String, _
                    ByVal IconName As String, _
                    ByVal DefaultViews As clsDefaultViews, _
                    ByVal Handler As ACT.UI.CommandHandler)

        Try

            ' The Tools entry is addressed by a URN ending in the application name, e.g. AppName
            ' Export gives .../menu/tools/Export. The same string identifies the registered
            ' command and the toolbar buttons.
            Dim cmdURN As String = "act-ui://com.act/application/menu/tools/" & AppName
            ' If the lookup throws, MenuItemExists shows the error dialog and yields the default
            ' False, so no removal happens.
            If MenuItemExists(cmdURN) Then
                ' Remove menu items so that they get refreshed (updated code)
                RemoveMenuItem(AppName)
            End If

            ' Add menu item to Tools Menu
            Dim cc As ACT.UI.Core.CommandBarControl = _
                _ACTAPP.Explorer.CommandBarCollection("Connected Menus").ControlCollection( _
                GetParentControlURN(cmdURN))

            ' The menu button has no icon and carries cmdURN, the same URN under which Handler is
            ' registered on the next lines.
            Dim an_item As New ACT.UI.Core.CommandBarButton(MenuText, MenuText, Nothing, cmdURN, Nothing, Nothing)
            an_item.DisplayStyle = CType(0, ACT.UI.Core.CommandBarControl.ItemDisplayStyle)
            _ACTAPP.RegisterCommand(cmdURN, Handler, CType(0, ACT.UI.RegisterType))

            ' The button is attached under the parent Tools control, found by stripping the last
            ' URN segment.
            cc.AddSubItem(an_item)

            ' Add items to toolbars and views
            Dim an_icon As New Icon( _
                Assembly.GetExecutingAssembly.GetManifestResourceStream(IconName))
            ' The icon created just above comes from an embedded resource of this assembly named
            ' IconName. If no such resource exists, the stream is Nothing and the Icon constructor
            ' throws, sending control to the outer Catch after the Tools entry has already been
            ' added.
            Dim viewGroupDetail As ACT.UI.Core.CommandBar
            Dim viewGroupList As ACT.UI.Core.CommandBar
            Dim viewOppList As ACT.UI.Core.CommandBar
            Dim viewContactDetail As ACT.UI.Core.CommandBar
            Dim viewContactList As ACT.UI.Core.CommandBar
            Dim viewCompanyDetail As ACT.UI.Core.CommandBar
            Dim viewCompanyList As ACT.UI.Core.CommandBar
            Dim viewTaskList As ACT.UI.Core.CommandBar
            Dim viewCalendar As ACT.UI.Core.CommandBar
            ' Each bar is fetched by using its Views member as an index into sViews.
            viewContactDetail = _ACTAPP.Explorer.CommandBarCollection(sViews(Views.ContactDetail))
            viewContactList = _ACTAPP.Explorer.CommandBarCollection(sViews(Views.ContactList))
            viewCompanyDetail = _ACTAPP.Explorer.CommandBarCollection(sViews(Views.CompanyDetail))
            viewCompanyList = _ACTAPP.Explorer.CommandBarCollection(sViews(Views.CompanyList))
            viewGroupDetail = _ACTAPP.Explorer.CommandBarCollection(sViews(Views.GroupDetail))
            viewGroupList = _ACTAPP.Explorer.CommandBarCollection(sViews(Views.GroupList))
            viewCalendar = _ACTAPP.Explorer.CommandBarCollection(sViews(Views.Calendar))
            viewOppList = _ACTAPP.Explorer.CommandBarCollection(sViews(Views.OppList))
            viewTaskList = _ACTAPP.Explorer.CommandBarCollection(sViews(Views.TaskList))

            ' One button, labelled with Plugin.cAppName and carrying the icon and cmdURN, is added
            ' to every enabled toolbar; its URN is what RemoveMenuItem later searches each toolbar
            ' for.
            Dim TheItem As New ACT.UI.Core.CommandBarButton(Plugin.cAppName, Plugin.cAppName, Nothing, cmdURN, an_icon)

            ' Default Views
            modStart.Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\" & Plugin.cAppName & "\Application\Integrate")
            ' A value stored under the key overrides the clsDefaultViews flag, which is used only
            ' when the value is absent. CBool converts the stored value, so a value it cannot
            ' convert throws and ends the whole method in the outer Catch.
            If CBool(modStart.Key.GetValue(clsDefaultViews.RegNameContactToolbar, DefaultViews.ContactView)) Then
                ' Detail and list bars are tried separately and their failures ignored, so one
                ' missing or rejected bar does not keep the button off the other.
                Try
                    viewContactDetail.ControlCollection.Add(TheItem)
                Catch ex As Exception
                End Try
                Try
                    viewContactList.ControlCollection.Add(TheItem)
                Catch ex As Exception
                End Try
            End If

            If CBool(modStart.Key.GetValue(clsDefaultViews.RegNameCompanyToolbar, DefaultViews.CompanyView)) Then
                Try
                    viewCompanyDetail.ControlCollection.Add(TheItem)
                Catch ex As Exception
                End Try
                Try
                    viewCompanyList.ControlCollection.Add(TheItem)
                Catch ex As Exception
                End Try
            End If

            If CBool(modStart.Key.GetValue(clsDefaultViews.RegNameGroupToolbar, DefaultViews.GroupView)) Then
                Try
                    viewGroupDetail.ControlCollection.Add(TheItem)
                Catch ex As Exception
                End Try
                Try
                    viewGroupList.ControlCollection.Add(TheItem)
                Catch ex As Exception
                End Try
            End If

            If CBool(modStart.Key.GetValue(clsDefaultViews.RegNameCalendarToolbar, DefaultViews.CalendarView)) Then
                Try
                    viewCalendar.ControlCollection.Add(TheItem)
                Catch ex As Exception
                End Try
            End If

            If CBool(modStart.Key.GetValue(clsDefaultViews.RegNameOppToolbar, DefaultViews.OppView)) Then
                Try
                    viewOppList.ControlCollection.Add(TheItem)
                Catch ex As Exception
                End Try
            End If

            If CBool(modStart.Key.GetValue(clsDefaultViews.RegNameTaskToolbar, DefaultViews.TaskView)) Then
                Try
                    viewTaskList.ControlCollection.Add(TheItem)
                Catch ex As Exception
                End Try
            End If

        Catch ex As Exception
            ' Any other failure shows the full exception text in a FormError dialog and is not
            ' rethrown, so the caller cannot tell that the install was partial.
            Dim oFormError As New FormError(ex.ToString)
            oFormError.ShowDialog()
        End Try

    End Sub

    ' Check if menu item exists
    Private Function MenuItemExists(ByVal urn As String) As Boolean
        Dim obj As Object
        Try
            ' Looks the URN up among the Connected Menus controls. If the lookup throws, the error
            ' dialog is shown and the function returns the default False.
            obj = _ACTAPP.Explorer.CommandBarCollection("Connected Menus").ControlCollection(urn)
            Return Not obj Is Nothing
        Catch ex As Exception
            Dim oFormError As New FormError(ex.ToString)
            oFormError.ShowDialog()
        End Try
    End Function

    ' Gets the menu urn of the parent menu
    Private Function GetParentControlURN(ByVal urn As String) As String
        ' Drops the last '/' segment, e.g. .../menu/tools/Export becomes .../menu/tools. A URN
        ' with no '/' makes LastIndexOf return -1, and Substring then throws.
        Return urn.Substring(0, urn.LastIndexOf("/"))
    End Function

    ' Remove menu items so that they get refreshed (updated code)
    Public Sub RemoveMenuItem(ByVal AppName As String)

        Try
            Dim i As Integer
            Dim CCAction, CCSubitem As ACT.UI.Core.CommandBarControl
            Dim SomethingWentWrong As Exception

            ' Tools menu
            Dim cmdURN As String = "act-ui://com.act/application/menu/tools/" & AppName

            ' The command is revoked before its menu control is removed. If any of these three
            ' steps throws, the toolbar loop below is skipped.
            _ACTAPP.RevokeCommand(cmdURN)
            CCSubitem = _ACTAPP.Explorer.CommandBarCollection("Connected Menus").ControlCollection(cmdURN)
            _ACTAPP.Explorer.CommandBarCollection("Connected Menus").ControlCollection( _
                GetParentControlURN(cmdURN)).RemoveSubItem(CCSubitem)


            ' Toolbars and views
            For i = 0 To sViews.GetUpperBound(0)
                ' Every known toolbar is tried, including ones where AddMenuItem never placed the
                ' button because its flag was off. Each failure is caught per bar, so the loop
                ' continues.
                Try
                    CCAction = _ACTAPP.Explorer.CommandBarCollection(sViews(i)).ControlCollection(cmdURN)
                    _ACTAPP.Explorer.CommandBarCollection(sViews(i)).ControlCollection.Remove(CCAction)
                Catch ex As Exception
                    SomethingWentWrong = ex
                End Try
            Next i
        Catch ex As Exception
            Dim oFormError As New FormError(ex.ToString)
            oFormError.ShowDialog()
        End Try

    End Sub

End Class
