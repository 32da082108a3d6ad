' Connects the field tooltip feature to the host application. OnLoad only subscribes to logon and
' logoff. ACTAPP_AfterLogon then adds the Tools menu entry, wires the view and database events,
' and opens the registry key, trace log, user status object and preferences. Every view load calls
' LaunchIt with Scan, and the menu calls it with Admin. LaunchIt checks the user's status, then
' for the first three views rescans the layout and turns each label that has a stored tooltip into
' a tooltip label. Shared fields such as Preferences, FieldTooltipMgr, CurrentDBPrefs and
' CurrentView hold the state that scans and the tooltip form read.
Imports Act.UI
Imports Act.UI.Core
Imports act.ui.layoutdesigner
Imports act.framework
Imports Fenmelix.Monitor
Imports Microsoft.Win32

Partial Public Class Plugin
    Implements Act.UI.IPlugin

    ''' <summary>
    ''' Admin comes from the menu click and opens the settings form; Scan comes from view loads and
    ''' only rescans the layout.
    ''' </summary>
    Public Enum Action
        Admin
        Scan
    End Enum

    Public Enum Status
        NotKnown
        OK
        NotOK
        UnderTrial
    End Enum

    Public Shared cAppName As String = "FieldTooltips"
    Public Shared cAppVersion As String = "5.4.21"
    ''' <summary>
    ''' The registry path sits under HKEY_CURRENT_USER; its "\Application" subkey holds the tracing
    ''' flag and the tooltip window bounds.
    ''' </summary>
    Public Shared cAppKey As String = "Software\Fenmelix\" & cAppName
    ''' <summary>
    ''' The plugin folder is under the host's startup folder; the preferences file and the trace log
    ''' both live there.
    ''' </summary>
    Public Shared cAppPath As String = System.Windows.Forms.Application.StartupPath & "\Plugins\Fenmelix\" & cAppName
    Public Shared PrefLocation As String = cAppPath & "\Preferences.xml"
    Public Shared cSoftwareCode As String = "FTT"
    Public Shared cTrialDays As Integer = 21
    Public Shared ExpReg As FenmelixRegistrationInfo = New FenmelixRegistrationInfo(3, 14, 2, "12,9,7,5,?,4,6,2,11,1,3,8,?,10", "FIELDTOOLTIPSFIELD")
    Public Shared sDBName As String
    Public Shared sCurrentUserName As String
    Public Shared sDataPath As String
    Public WithEvents Butt As System.Windows.Forms.Button
    Public Shared Log As clsTraceLog
    Private bRegistered As Boolean
    Private fACTdbFile As FileInfoExt
    Private iCurrentView As modGetCurrentView.View
    Private frmMain As frmMain
    Public Shared CurrentlyOpenTooltipForm As frmTT
    Public Shared ACTAPP As ActApplication
    Public Shared ExpoUser As clsExpoUser
    ''' <summary>
    ''' Three elements (indices 0 to 2), all reset to False on each logon.
    ''' </summary>
    Private bInitialized(2) As Boolean
    Public Shared Preferences As clsPreferences
    Private Shared WithEvents LayoutDesignerMonitor As clsLayoutDesignerMonitor
    Public Shared FieldTooltipMgr As FieldTooltipManager
    Public Shared CurrentDBPrefs As DBSpecificPrefs
    Public Shared CurrentView As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Only stores the application and subscribes to logon and logoff; everything that needs a
    ''' logged-on database is set up in ACTAPP_AfterLogon.
    ''' </summary>
    Public Sub OnLoad(ByVal App As Act.UI.ActApplication) Implements Act.UI.IPlugin.OnLoad
        Try
            Plugin.ACTAPP = App

            AddHandler Plugin.ACTAPP.AfterLogon, AddressOf ACTAPP_AfterLogon
            AddHandler Plugin.ACTAPP.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff

        Catch ex As Exception
            Dim err As New FormError(ex.ToString())
            err.ShowDialog()
        End Try
    End Sub

    Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnLoad
    End Sub

    Public Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As System.EventArgs)
        Try
            AddMenuItem("act-ui://com.act/application/menu/tools/" & cAppName, cAppName, New Act.UI.CommandHandler(AddressOf MenuClicked))
            ' Removing before adding keeps a single subscription across repeated logons in one
            ' session; removing a handler that is not attached does nothing.
            RemoveHandler Plugin.ACTAPP.ActFramework.Database.BeforeDatabaseLock, AddressOf ACTAPP_BeforeDatabaseLock
            AddHandler Plugin.ACTAPP.ActFramework.Database.BeforeDatabaseLock, AddressOf ACTAPP_BeforeDatabaseLock
            RemoveHandler Plugin.ACTAPP.CurrentViewChanged, AddressOf ACTAPP_CurrentViewChanged
            AddHandler Plugin.ACTAPP.CurrentViewChanged, AddressOf ACTAPP_CurrentViewChanged
            RemoveHandler Plugin.ACTAPP.ViewLoaded, AddressOf AfterViewLoad
            AddHandler Plugin.ACTAPP.ViewLoaded, AddressOf AfterViewLoad
            bInitialized = {False, False, False}
            ' The preferences are read again below: the first scan takes this database's from them.
            CurrentDBPrefs = Nothing

            ' CreateSubKey opens the key if it exists and creates it otherwise; the key stays open
            ' in the shared Key field.
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")

            ' A missing TracingOn value defaults to False, so tracing stays off until the value is
            ' set.
            Plugin.Log = New clsTraceLog(Plugin.ACTAPP, cAppPath & "\Trace.log", CBool(Key.GetValue("TracingOn", False)))

            Try
                ' If the database file cannot be wrapped, the user is told and the method returns,
                ' so this logon does not load the user status or preferences.
                fACTdbFile = New FileInfoExt(Plugin.ACTAPP.PADFileToOpen)
            Catch ex As Exception
                MessageBox.Show("Unable to find the database path.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            If Not fACTdbFile Is Nothing Then
                sDBName = fACTdbFile.CoreFileName
            End If

            ExpoUser = New clsExpoUser(Plugin.ACTAPP, Plugin.ExpReg)

            Preferences = clsPreferences.Load(PrefLocation)

        Catch ex As Exception
            Dim err As New FormError(ex.ToString())
            err.ShowDialog()
        End Try
    End Sub

    Public Sub ACTAPP_BeforeDatabaseLock(ByVal obj As Object, ByVal LockInfo As Act.Framework.Database.DatabaseLockInformation)
    End Sub

    ''' <summary>
    ''' Re-adds the menu entry on each view change; AddMenuItem removes an existing entry first, so
    ''' the entry is never duplicated.
    ''' </summary>
    Public Sub ACTAPP_CurrentViewChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
        AddMenuItem("act-ui://com.act/application/menu/tools/" & cAppName, cAppName, New Act.UI.CommandHandler(AddressOf MenuClicked))
    End Sub

    Public Sub ACTAPP_BeforeLogoff(ByVal Sender As Object, ByVal e As System.EventArgs)
        'save the preferences if needed before we log off
        If Not (clsPreferences.Save(Preferences, CurrentDBPrefs, PrefLocation)) Then
            Log.Write("Unable to save preferences before logoff")
        Else
            Log.Write("Preferences saved before logoff")
        End If

        Try
            RemoveMenuItem("act-ui://com.act/application/menu/tools/" & cAppName)
        Catch ex As Exception
            Dim err As New FormError(ex.ToString())
            err.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Only TargetInvocationException is caught here; any other exception type passes to the
    ''' caller.
    ''' </summary>
    Public Sub MenuClicked(ByVal Text As String)
        Try
            LaunchIt(Action.Admin, modGetCurrentView.GetCurrentView())
        Catch ex As System.Reflection.TargetInvocationException
            Report_Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes any existing entry, finds the parent menu by cutting off the last URN segment,
    ''' builds a text-only button, registers the handler with OverWrite, then hangs the button under
    ''' the parent. Any failure is shown in an error dialog.
    ''' </summary>
    Private Sub AddMenuItem(ByVal urn As String, ByVal MenuText As String, ByVal Handler As Act.UI.CommandHandler)
        Try
            If MenuItemExists(urn) Then
                RemoveMenuItem(urn)
            End If
            Dim oParentControl As CommandBarControl = ACTAPP.Explorer.CommandBarCollection("Connected Menus").ControlCollection(GetParentControlURN(urn))
            Dim oControl As CommandBarButton = New CommandBarButton(MenuText, MenuText, Nothing, urn, Nothing, Nothing)
            oControl.DisplayStyle = CommandBarControl.ItemDisplayStyle.TextOnly

            ACTAPP.RegisterCommand(urn, Handler, Act.UI.RegisterType.OverWrite)

            oParentControl.AddSubItem(oControl)
        Catch ex As Exception
            Dim err As New FormError(ex.ToString())
            err.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' True when the lookup returns a control. If the lookup throws, an error dialog is shown and
    ''' the function returns its default, False.
    ''' </summary>
    Function MenuItemExists(ByVal urn As String) As Boolean
        Try
            MenuItemExists = Not (ACTAPP.Explorer.CommandBarCollection("Connected Menus").ControlCollection(urn) Is Nothing)
        Catch ex As Exception
            Dim err As New FormError(ex.ToString)
            err.ShowDialog()
        End Try
    End Function

    Function GetParentControlURN(ByVal urn As String) As String
        GetParentControlURN = urn.Substring(0, urn.LastIndexOf("/"))
    End Function

    ''' <summary>
    ''' Revokes the command, detaches the button from its parent menu, then tries to remove it from
    ''' each of the six toolbars. Each toolbar has its own Try, so a toolbar without the control
    ''' does not stop the loop.
    ''' </summary>
    Sub RemoveMenuItem(ByVal urn As String)
        Try
            ACTAPP.RevokeCommand(urn)
            Dim oControl As CommandBarControl = ACTAPP.Explorer.CommandBarCollection("Connected Menus").ControlCollection(urn)
            ACTAPP.Explorer.CommandBarCollection("Connected Menus").ControlCollection(GetParentControlURN(urn)).RemoveSubItem(oControl)
            Dim iControl As Integer
            Dim sToolbars() As String = {"Contact Detail Toolbar", "Company Detail Toolbar", "Group Detail Toolbar", "Contact List Toolbar", "Opportunity List Toolbar", "Calendar Toolbar"}
            For iControl = 0 To sToolbars.GetUpperBound(0)
                Try
                    Dim oControl1 As CommandBarControl = ACTAPP.Explorer.CommandBarCollection(sToolbars(iControl)).ControlCollection(urn)
                    ACTAPP.Explorer.CommandBarCollection(sToolbars(iControl)).ControlCollection.Remove(oControl1)
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
            Dim err As New FormError(ex.ToString())
            err.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Re-subscribes LayoutLoaded, removing it first so each layout load scans only once, then runs
    ''' a Scan launch for the view just loaded.
    ''' </summary>
    Private Sub AfterViewLoad(ByVal Sender As Object, ByVal e As Act.UI.ViewEventArgs)
        RemoveHandler ACTAPP.ApplicationState.LayoutLoaded, AddressOf OnLayoutLoaded
        AddHandler ACTAPP.ApplicationState.LayoutLoaded, AddressOf OnLayoutLoaded
        LaunchIt(Action.Scan, modGetCurrentView.GetCurrentView)

    End Sub

    Private Sub OnLayoutLoaded(ByVal e As Act.UI.LayoutDesigner.LayoutFileInfo)
        'everytime the layout is loaded, 
        'we need to scan in case there are new or removed labels
        ScanLayout()
    End Sub

    ''' <summary>
    ''' Rebuilds the scan from the live layout and collects the labels whose names FieldTooltipMgr
    ''' knows. On the contact detail view it also resolves the reference label's control, then
    ''' converts each collected label using the current preferences.
    ''' </summary>
    Private Sub ScanLayout()
        Dim Layout As New LayoutScan(Plugin.ACTAPP)
        Layout.ResetLayout()
        Dim AllLabels As ArrayList = Layout.AllLabelsWithTT(FieldTooltipMgr.GetAllNames())

        If CurrentView = modGetCurrentView.View.ContactDetailView Then
            'should be only one
            Preferences.ReferenceLabelControl = Layout.GetLabel(Preferences.ReferenceLabel)

        End If

        Dim i As Integer
        For i = 0 To AllLabels.Count - 1
            LayoutScan.ConvertToLabelWithTooltip(AllLabels.Item(i), Preferences)
        Next

    End Sub

    Private Sub LaunchIt(ByVal Action As Action, ByVal View As modGetCurrentView.View)
        ' The remove-then-add pair runs on every launch, so each exception handler stays attached
        ' exactly once.
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Fenmelix.FieldTooltips.UnhandledException
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Fenmelix.FieldTooltips.UnhandledException
        RemoveHandler System.Windows.Forms.Application.ThreadException, AddressOf Fenmelix.FieldTooltips.GlobalExceptionControl
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf Fenmelix.FieldTooltips.GlobalExceptionControl

        Dim Registration As FormTrial

        Dim Status As clsExpoUser.Status = ExpoUser.GetStatus()

        Select Case Status
            ' A locked user never gets past this case. With Admin, the trial form shows first, but
            ' even after OK the method logs and exits; the status is only read again on the next
            ' launch. With Scan, nothing is scanned.
            Case clsExpoUser.Status.Locked
                If Action = action.Admin Then
                    Registration = New FormTrial(ExpReg, cAppName, cSoftwareCode, cTrialDays, cAppKey)
                    If Registration.ShowDialog() <> DialogResult.OK Then
                        Exit Sub
                    End If
                End If
                Log.Write("Username: " & ExpoUser.Name & " locked out.")
                Exit Sub

            ' With Admin, the trial form shows the remaining days, and cancelling stops the
            ' launch. With Scan, the launch goes on without a form. Other statuses fall through
            ' unchanged.
            Case clsExpoUser.Status.UnderTrial
                'need to display the remaining days
                If Action = action.Admin Then
                    Dim Trial As New FormTrial(ExpReg, cAppName, cSoftwareCode, cTrialDays, cAppKey)
                    If Trial.ShowDialog() <> DialogResult.OK Then
                        Exit Sub
                    End If
                End If
                ''continue to run the program
        End Select

        ' CurrentView is updated even for views that are skipped below.
        CurrentView = View

        ' Only values 0 to 2 pass: ContactDetailView, GroupDetailView and CompanyDetailView. List,
        ' calendar, task and opportunity views do nothing further.
        If CurrentView < 3 Then
            Select Case Action

                Case action.Admin
                    ' When admin-only access is set, a user who is not an administrator gets a
                    ' message and the settings form never opens.
                    If Preferences.RestrictedToAdmin Then
                        If Not clsUserRoles.isAdministrator(Plugin.ACTAPP) Then
                            MessageBox.Show("Sorry, you need to be an administrator of this database to access the admin functions of this add-on.", cAppName, MessageBoxButtons.OK)
                            Exit Sub
                        End If
                    End If
                    Me.frmMain = New frmMain
                    frmMain.ShowDialog()
                    ' The modal form has closed by this point, so the rescan picks up any tooltip
                    ' changes made in it.
                    ScanLayout()

                Case action.Scan
                    InitView()
                    ScanLayout()
            End Select

        End If


    End Sub

End Class
