Imports Microsoft.Win32
Imports Act.UI
Imports Act.UI.Core
Imports Act.Framework

Public Class Plugin
    Implements Act.UI.IPlugin

#Region "Menu Management"
    Private ACTAPP As ActApplication
    ' The add-on's settings (FormBrowseForFile), where they are kept, and the timer delay set there.
    Friend Shared ThisAddon As New ACTExpo.FenmelixAddon(cAppName)
    Friend Shared AppSettingsLocation As ACTExpo.ApplicationSettings.Location
    Friend Shared TimerDelay As Integer
    Public Sub New()
        MyBase.New()
    End Sub
    'This method is called on startup.
    Public Sub OnLoad(ByVal App As ActApplication) Implements IPlugin.OnLoad

        Try
            ' The "Loaded" flag is reset to "0" at every host start, so a "1" left behind when the
            ' previous session ended without clearing it does not make LaunchIt refuse to open.
            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\" & cAppName & "\Application")
            Key.SetValue("Loaded", "0")
            ACTAPP = App
            ' Menu and toolbar items are added only after logon, because AddMenuItem and LaunchIt
            ' need the logged-on user and the database.
            AddHandler ACTAPP.AfterLogon, AddressOf ACTAPP_AfterLogon
            AddHandler ACTAPP.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        Catch ex As Exception
            Dim ShowError As New FormError(ex.ToString)
            ShowError.ShowDialog()
        End Try
    End Sub
    'This method is not guaranteed to be called on shutdown.
    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad

    End Sub
    'This method will be called after the user has logged in.
    Public Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As System.EventArgs)
        Dim Load As Boolean
        Try
            'Add menu items
            AddMenuItem("act-ui://com.act/application/menu/tools/" & cAppName, cAppName, AddressOf MenuClicked)

            AddHandler ACTAPP.ActFramework.Database.BeforeDatabaseLock, AddressOf ACTAPP_BeforeDatabaseLock
            ' Each view change calls AddMenuItem again, and AddMenuItem removes any existing item
            ' first, so repeated view changes do not stack duplicate menu entries.
            AddHandler ACTAPP.CurrentViewChanged, AddressOf ACTAPP_CurrentViewChanged

            If Key IsNot Nothing Then Key.Close()
            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\" & cAppName & "\Application")
            ' The default is 0 when the value is absent, and any non-zero value opens the main
            ' form straight after logon.
            Load = Key.GetValue("LaunchAtStartup", 0)
            If Load = True Then LaunchIt(ACTAPP)
        Catch ex As Exception
            Dim ShowError As New FormError(ex.ToString)
            ShowError.ShowDialog()
        End Try
    End Sub
    'This method is called immediately before the database is locked.
    Public Sub ACTAPP_BeforeDatabaseLock(ByVal obj As Object, ByVal LockInfo As Act.Framework.Database.DatabaseLockInformation)
    End Sub
    'This method will be called before the user logs out.
    Public Sub ACTAPP_BeforeLogoff(ByVal Sender As Object, ByVal e As System.EventArgs)
        Try
            ' This also revokes the command, so a later logon can register the same urn again.
            RemoveMenuItem("act-ui://com.act/application/menu/tools/" & cAppName)
            RemoveHandler ACTAPP.CurrentViewChanged, AddressOf ACTAPP_CurrentViewChanged
            RemoveHandler ACTAPP.ActFramework.Database.BeforeDatabaseLock, AddressOf ACTAPP_BeforeDatabaseLock

            ' frmMain stays Nothing until LaunchIt has created it, so the error from hiding the
            ' tray icon is ignored here instead of being shown as a dialog at every logoff.
            Try
                frmMain.ntfTray.Visible = False
            Catch
            End Try
        Catch ex As Exception
            Dim ShowError As New FormError(ex.ToString)
            ShowError.ShowDialog()
        End Try
    End Sub
    'This method is called when the user changes the current view in the main user interface.
    Public Sub ACTAPP_CurrentViewChanged(ByVal Sender As Object, ByVal e As EventArgs)
        Try
            ' Errors are ignored here, so a failure does not raise an error dialog on every view
            ' switch.
            AddMenuItem("act-ui://com.act/application/menu/tools/" & cAppName, cAppName, AddressOf MenuClicked)
        Catch ex As Exception

        End Try
    End Sub
    'Handles the menu item clicking
    Public Sub MenuClicked(ByVal Text As String)
        Try
            'Show the main form
            LaunchIt(ACTAPP)

        Catch ex As System.Reflection.TargetInvocationException
            ' Only TargetInvocationException is reported here, and any other exception from
            ' LaunchIt goes back to the host.
            Report_Error(ex)
        End Try
    End Sub
    'Adds an application menu item to the application
    Private Sub AddMenuItem(ByVal urn As String, ByVal MenuText As String, ByVal Handler As CommandHandler)

        Dim AppButton As CommandBarButton
        Dim MenuIcon As System.Drawing.Icon
        Dim MenuControl As CommandBarButton
        Dim ToolbarControl As CommandBarControl
        Dim tbContactDetail As CommandBar
        Dim tbContactList As CommandBar
        Dim tbCompanyDetail As CommandBar
        Dim tbCompanyList As CommandBar
        Dim tbGroupList As CommandBar
        Dim tbGroupDetail As CommandBar
        Dim tbCalendarList As CommandBar
        Dim tbOppList As CommandBar
        Dim tbTaskList As CommandBar

        Try
            ' Any earlier item with this urn is removed first, so the command is not registered
            ' twice and the menu holds one entry.
            If (MenuItemExists(urn)) Then
                RemoveMenuItem(urn)
            End If

            ToolbarControl = ACTAPP.Explorer.CommandBarCollection("Connected Menus").ControlCollection(GetParentControlURN(urn))

            MenuControl = New CommandBarButton(MenuText, MenuText, Nothing, urn, Nothing, Nothing)
            MenuControl.DisplayStyle = CommandBarControl.ItemDisplayStyle.Text
            ' The menu item and every toolbar button share this urn, so they all run the same
            ' handler.
            ACTAPP.RegisterCommand(urn, Handler, RegisterType.Default)

            ToolbarControl.AddSubItem(MenuControl)

            MenuIcon = New System.Drawing.Icon(IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\\Fenmelix\\" & Module1.cAppName & "\\" & cAppName & ".ico")

            tbContactDetail = ACTAPP.Explorer.CommandBarCollection("Contact Detail Toolbar")
            tbContactList = ACTAPP.Explorer.CommandBarCollection("Contact List Toolbar")
            tbCompanyDetail = ACTAPP.Explorer.CommandBarCollection("Company Detail Toolbar")
            tbCompanyList = ACTAPP.Explorer.CommandBarCollection("Company List Toolbar")
            tbGroupList = ACTAPP.Explorer.CommandBarCollection("Group List Toolbar")
            tbGroupDetail = ACTAPP.Explorer.CommandBarCollection("Group Detail Toolbar")
            tbCalendarList = ACTAPP.Explorer.CommandBarCollection("CalendarToolbar")
            tbOppList = ACTAPP.Explorer.CommandBarCollection("Opportunity List Toolbar")
            tbTaskList = ACTAPP.Explorer.CommandBarCollection("Task List Toolbar")

            ' One button instance is added to every toolbar selected below.
            AppButton = New CommandBarButton(cAppName, cAppName, Nothing, urn, MenuIcon)

            'load order is ContactDetail, ContactList, CompanyDetail, CompanyList, GroupList, GroupDetail, CalendarList, OppList, TaskList
            If Key IsNot Nothing Then Key.Close()
            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\" & cAppName & "\Application\Integrate")

            'LOAD ContactDetail Toolbar
            'if generate error, already a button named cAppName in the toolbar
            Try : tbContactDetail.ControlCollection.Add(AppButton) : Catch : End Try
            'LOAD ContactList
            'if generate error, already a button named cAppName in the toolbar
            Try : tbContactList.ControlCollection.Add(AppButton) : Catch : End Try
            'LOAD CompanyDetail
            Try
                ' A single "ToolbarCompany" setting controls both company toolbars. It defaults to
                ' off, while the contact toolbars always get the button.
                If Key.GetValue("ToolbarCompany", 0) <> 0 Then tbCompanyDetail.ControlCollection.Add(AppButton)
            Catch
            End Try

            'LOAD CompanyList
            Try
                If Key.GetValue("ToolbarCompany", 0) <> 0 Then tbCompanyList.ControlCollection.Add(AppButton)
            Catch
            End Try

            'Load GroupList
            Try
                If Key.GetValue("ToolbarGroup", 0) <> 0 Then tbGroupList.ControlCollection.Add(AppButton)
            Catch
            End Try
            'Load GroupDetail
            Try
                If Key.GetValue("ToolbarGroup", 0) <> 0 Then tbGroupDetail.ControlCollection.Add(AppButton)
            Catch
            End Try

            'Load Calendar
            Try
                If Key.GetValue("ToolbarCalendar", 0) <> 0 Then tbCalendarList.ControlCollection.Add(AppButton)
            Catch
            End Try

            'Load Opportunity
            Try
                If Key.GetValue("ToolbarOpportunity", 0) <> 0 Then tbOppList.ControlCollection.Add(AppButton)
            Catch
            End Try

            'Load Task
            Try
                If Key.GetValue("ToolbarTask", 0) <> 0 Then tbTaskList.ControlCollection.Add(AppButton)
            Catch
            End Try

        Catch ex As Exception
            Dim ShowError As New FormError(ex.ToString)
            ShowError.ShowDialog()
        End Try

    End Sub
    'Returns true if the menu item with the specified urn exists
    Public Function MenuItemExists(ByVal urn As String) As Boolean
        Try
            ' If an exception occurs, the error dialog is shown and the function returns False.
            Return (ACTAPP.Explorer.CommandBarCollection("Connected Menus").ControlCollection(urn) Is Nothing) = False
        Catch ex As Exception
            Dim ShowError As New FormError(ex.ToString)
            ShowError.ShowDialog()
        End Try
    End Function
    'Returns the urn of the parent command bar control.
    Public Function GetParentControlURN(ByVal urn As String) As String
        Return urn.Substring(0, urn.LastIndexOf("/"))
    End Function
    'Removes an application menu item from the application
    Public Sub RemoveMenuItem(ByVal urn As String)
        Dim i As Integer
        Dim CustomToolbarControl As CommandBarControl
        Dim MenuControl As CommandBarControl
        Dim cAct As String()

        Try
            ' The command is revoked before the menu control is removed, so a click during removal
            ' has no handler to reach.
            ACTAPP.RevokeCommand(urn)
            MenuControl = ACTAPP.Explorer.CommandBarCollection("Connected Menus").ControlCollection(urn)
            ACTAPP.Explorer.CommandBarCollection("Connected Menus").ControlCollection(GetParentControlURN(urn)).RemoveSubItem(MenuControl)

            cAct = {"Contact Detail Toolbar", "Company Detail Toolbar", "Group Detail Toolbar", "Contact List Toolbar", "Opportunity List Toolbar", "CalendarToolbar", "Company List Toolbar", "Group List Toolbar", "Task List Toolbar"}
            'loop thru to remove from each Toolbar
            For i = 0 To cAct.GetUpperBound(0)
                'if button doesn't exist in the toolbar, the error is ignored
                Try
                    ' The button is found by its urn, which is shared with the menu item.
                    CustomToolbarControl = ACTAPP.Explorer.CommandBarCollection(cAct(i)).ControlCollection(urn)
                    ACTAPP.Explorer.CommandBarCollection(cAct(i)).ControlCollection.Remove(CustomToolbarControl)
                Catch Ex As Exception
                End Try
            Next

        Catch ex As Exception
            Dim ShowError As New FormError(ex.ToString)
            ShowError.ShowDialog()
        End Try

    End Sub
#End Region

End Class
