' Integrates stage-history tracking into Act! opportunities. After logon it wires commands, view
' and record events, settings, alert thresholds and column lists. When an opportunity's stage
' changes, or a new opportunity is first saved, it writes an OSTHistory record with the start time
' and closes the previously open record by storing its elapsed days. The opportunity detail view
' gains a tab whose DataGridView lists that history with the current stage marked and coloured by
' alert status, and deleting from it recomputes the days of the remaining records. Opportunity
' grids in list and detail views are coloured from the same alert status, and tab icons show the
' worst status of a contact, company or group, all relying on shared fields that ACTAPP_AfterLogon
' sets before views load.
Imports System.ComponentModel
Imports System.Data.SqlClient

Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.CustomEntities
Imports Act.Framework.Database
Imports Act.Framework.Groups
Imports Act.Framework.MutableEntities
Imports Act.Framework.Opportunities
Imports Act.Shared.Collections
Imports Act.Shared.Windows.Forms

Imports C1.Win.C1FlexGrid


Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.CustomDatabase
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.ACTExpo.Registration
Imports Fenmelix.ACTExpo.Forms
Imports Fenmelix.ActAppUI
Imports Fenmelix.ACTExpo.DirectAccess
Imports Fenmelix.ActMonitoring
Imports Fenmelix.ActWinMonitoring

Imports Microsoft.Win32
''' <summary>
''' The host calls OnLoad and OnUnLoad through Act.UI.IPlugin; every other member runs from event
''' handlers, timers or UI callbacks attached after that. Shared fields hold session state that the
''' shared helpers (ModifyOppIfNecessary, RecalculateDays, the ini flag readers) need without an
''' instance.
''' </summary>
Friend Class Plugin
    Implements Act.UI.IPlugin
    ''' <summary>
    ''' Shared add-on descriptor; its Registration, ApplicationSettings, DataFolder and Name are
    ''' read across the class for access checks, persisted settings, log location and message box
    ''' captions.
    ''' </summary>
    Friend Shared ThisAddon As New FenmelixAddon("Opportunity Stage Tracking", 837, 151, "", "")
    ''' <summary>
    ''' Descriptor for Act!'s built-in opportunity stage start date. It stays Nothing when the
    ''' lookup after logon throws; ColorizeGrid then always falls back to the history table, and
    ''' ModifyOppIfNecessary skips syncing that date.
    ''' </summary>
    Friend Shared SystemStageStartDateField As DBFieldDescriptor = Nothing
    ''' <summary>
    ''' Shared so the shared helpers can reach the host; set in OnLoad before any other member runs.
    ''' </summary>
    Friend Shared WithEvents ACTAPPL As Act.UI.ActApplication
    Friend Shared AddonCommandInterface As Command
    Friend Shared TraceLog As TraceLog
    Friend WithEvents WinMonitor As OpenWindowsMonitor
    Friend WithEvents mon As FieldMonitor
    ''' <summary>
    ''' Per-database settings file opened by InitializeIniFile; the three General flag readers near
    ''' the end of the class and StageAlertManager read from it.
    ''' </summary>
    Friend Shared iniFile As OldIniFile
    ''' <summary>
    ''' Fixed list of the six history fields the user may pick from; filled once per logon and
    ''' searched by display name.
    ''' </summary>
    Friend Shared ColumnsAvailableToBeDisplayed As List(Of CustomField)
    ''' <summary>
    ''' The user's chosen columns in saved order; LoadContentAndFormatGrid builds one grid column
    ''' per entry.
    ''' </summary>
    Friend Shared columnsToBeDisplayed As List(Of CustomField)
    Friend Shared DataFolder As String
    Friend Shared AlertManager As StageAlertManager
    Friend WithEvents StageMonitor As StageMonitor
    Friend WithEvents mnuEditRecord As ToolStripMenuItem
    Friend WithEvents mnuDeleteRecord As ToolStripMenuItem
    ''' <summary>
    ''' Holds images keyed "OK", "Medium" and "High", the same text as the alert enum members, so a
    ''' tab's ImageKey can be set straight from status.ToString; NotSet has no image and shows none.
    ''' </summary>
    Dim AlertBeaconImageList As New ImageList
    Dim IconImageList As New ImageList
    Dim ClockIcon As Icon
    Dim sortedColumn As DataGridViewColumn = Nothing
    ''' <summary>
    ''' Manual colour flags indexed by table type. Only element 4 is ever toggled, by the
    ''' opportunity list's ColorCode button; the grid event handlers read the element for the
    ''' current table type.
    ''' </summary>
    Dim manualColorizeOn As Boolean() = New Boolean(4) {}
    Dim oppListviewGrid As ActFlexGrid = Nothing
    ''' <summary>
    ''' clearedOnce records that an access check has passed this session. clearedOnceDismissed
    ''' latches True when a view loads before access is cleared; from then on ACTAPP_ViewLoaded
    ''' stops before hooking any grid and ShowInterface asks for a restart.
    ''' </summary>
    Dim clearedOnce As Boolean
    Dim clearedOnceDismissed As Boolean
    ''' <summary>
    ''' Caches the opportunity grid found in each detail view, indexed by view type, so its timer
    ''' and handlers are attached only once per session.
    ''' </summary>
    Dim tabGrids As ActFlexGrid() = New ActFlexGrid(4) {}
    Dim manualColorizeButton As Button() = New Button(4) {}
    ''' <summary>
    ''' Leading spaces leave a gap between the button's image and its caption; the two texts
    ''' alternate as the colour mode toggles.
    ''' </summary>
    Private Const COLORIZE As String = "  ColorCode View"
    Private Const DECOLORIZE As String = "  Remove ColorCoding"
    Dim lookupButton As Button = Nothing
    ''' <summary>
    ''' Delays reading a newly added opportunity; its interval is reloaded from the TIMER_DELAY
    ''' setting each time an add completes.
    ''' </summary>
    Dim timerOpp As New Timer
    ''' <summary>
    ''' Opportunity waiting for its first save; kept in a field so NewOpp_Updated can unhook from it
    ''' and read its stage.
    ''' </summary>
    Dim newOpp As Act.Framework.Opportunities.Opportunity = Nothing
    ''' <summary>
    ''' Backing field for OSTHistoryManager, created on the first successful get.
    ''' </summary>
    Private Shared _ostHistoryManager As OSTHistoryManager


#Region "AfterLogon"
    ''' <summary>
    ''' Runs when Act! loads the plugin, before anyone logs on, so it only stores the host,
    ''' subscribes to AfterLogon and installs global exception handlers. Anything that throws here
    ''' is shown in a FormError dialog instead of reaching the host.
    ''' </summary>
    Public Sub OnLoad(ByVal actApp As Act.UI.ActApplication) Implements Act.UI.IPlugin.OnLoad
        Try
            ACTAPPL = actApp
            AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
            Dim eh As New ErrorHandler(ThisAddon)
            ' Unhandled exceptions on any thread and exceptions on Windows Forms UI threads are
            ' both routed to the same ErrorHandler built for this add-on.
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf eh.UnhandledException
            AddHandler Application.ThreadException, AddressOf eh.GlobalExceptionControl
            ThisAddon.Registration = New AddonRegistration(ACTAPPL, ThisAddon, New Byte(15) {}, New Byte(7) {}, False)
            WinMonitor = New OpenWindowsMonitor
        Catch ex As Exception

            Dim form As New FormError(ThisAddon, ex.ToString)
            form.ShowDialog()

        End Try
    End Sub

    ''' <summary>
    ''' Order matters here: registration is initialized before the command is created; the ini file
    ''' must exist before InitializeAlertManager, which receives it; and the available column list
    ''' must be filled before InitializeColumnsToDisplay, which matches saved names against it.
    ''' </summary>
    Private Sub ACTAPP_AfterLogon(Sender As Object, e As EventArgs)

        ThisAddon.Registration.InitializationAfterLogon()
        ' Completes a table update flagged in the registry before anything reads the history
        ' table.
        UpdateNewCustomTable()

        ' The icon comes from an embedded resource named after the assembly's simple name: for a
        ' FullName of "MyAddon, Version=..., Culture=..." the split keeps "MyAddon" and the
        ' resource is "MyAddon.Icon.ico". Choosing the command calls ShowInterface.
        AddonCommandInterface = New Command(ACTAPPL, ThisAddon, New Drawing.Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & ".Icon.ico")), AddressOf ShowInterface)

        ' The menu item appears in the opportunity detail, opportunity list and calendar views;
        ' the toolbar button appears only in the opportunity list view. Every other view type
        ' listed here gets neither.
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ListView) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.DetailsView) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ContactsDetailView) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.OpportunityDetailView) = True
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ListView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.DetailsView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactsDetailView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.OpportunityDetailView) = False

        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CompanyView) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CompanyDetailsView) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.GroupView) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.OpportunityListView) = True
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CompanyView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CompanyDetailsView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.GroupView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.OpportunityListView) = True

        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CalendarView) = True
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ActivityManagerView) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ContactsSplitView) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.PlannerView) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.BusinessProcessView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CalendarView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ActivityManagerView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactsSplitView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.PlannerView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.BusinessProcessView) = False

        ' BeforeLogoff removes these three again, so logging on a second time in the same process
        ' does not stack a second copy.
        AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        AddHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing
        AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        ' These record-change handlers are not removed at logoff, so each is removed before being
        ' added to keep exactly one subscription after repeated logons.
        RemoveHandler ACTAPPL.CurrentContactChanged, AddressOf CurrentRecord_Changed
        RemoveHandler ACTAPPL.CurrentCompanyChanged, AddressOf CurrentRecord_Changed
        RemoveHandler ACTAPPL.CurrentGroupChanged, AddressOf CurrentRecord_Changed
        AddHandler ACTAPPL.CurrentContactChanged, AddressOf CurrentRecord_Changed
        AddHandler ACTAPPL.CurrentCompanyChanged, AddressOf CurrentRecord_Changed
        AddHandler ACTAPPL.CurrentGroupChanged, AddressOf CurrentRecord_Changed

        ' Assigning the WithEvents field connects StageMonitor_StageChanged through its Handles
        ' clause.
        StageMonitor = New StageMonitor(ACTAPPL)

        Dim logFileName As String
        Try
            ' A failure here is ignored and leaves the field Nothing; see its declaration for what
            ' that turns off.
            SystemStageStartDateField = CType(ACTAPPL.ActFramework.Opportunities, MutableEntityManager).GetFieldDescriptor("TBL_OPPORTUNITY.STAGESTARTDATE", True)
        Catch ex As Exception
        End Try

        ' A fresh file name is chosen per logon so an earlier log from today is not reused; see
        ' GetTraceLogName.
        logFileName = GetTraceLogName()
        TraceLog = New TraceLog(ThisAddon, logFileName, True)
        InitializeIniFile()
        InitializeImageLists()
        InitializeAlertManager()

        InitializeColumnsAvailableToBeDisplayed()
        InitializeColumnsToDisplay()
    End Sub

    ''' <summary>
    ''' Runs on every view load. The add-on's command is always placed first; the rest runs only
    ''' when the history manager exists and access has been cleared, and then hooks the grid or tab
    ''' belonging to the loaded view type.
    ''' </summary>
    Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, ByVal e As Act.UI.ViewEventArgs)

        AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(ACTAPPL))

        ' A Nothing manager means the history entity could not be set up, so no grid hooking or
        ' tab is attempted.
        If OSTHistoryManager Is Nothing Then
            Return
        End If

        If clearedOnceDismissed Then
            Return
        End If

        ' Example: a view loading before the user's access is cleared sets the latch, and every
        ' later view load this session returns at the check above even if access is cleared later.
        If Not clearedOnce AndAlso Not ThisAddon.Registration.HasUserClearedAccess Then
            clearedOnceDismissed = True
            Return
        End If

        clearedOnce = True
        Dim viewtype As ACTFunctions.ViewType = ACTFunctions.GetCurrentViewType(ACTAPPL)

        Select Case viewtype
            Case ACTFunctions.ViewType.ListView, ACTFunctions.ViewType.DetailsView, ACTFunctions.ViewType.ContactsDetailView
                ' Only the first load of each of these view types looks up and hooks the grid;
                ' later reloads reuse the cached entry.
                If tabGrids(viewtype) Is Nothing Then
                    tabGrids(viewtype) = GetTabGrid(ACTAPPL.CurrentView)
                    ' Colours the grid once after a short delay; the grid events attached next
                    ' keep it coloured after refreshes, sorts and column resizes.
                    InitMainEntityColorizeTimer(tabGrids(viewtype))
                    AddHandler tabGrids(viewtype).AfterResizeColumn, AddressOf AfterResizeColumn
                    AddHandler tabGrids(viewtype).AfterResizeColumn, AddressOf AfterResizeColumn
                    AddHandler tabGrids(viewtype).AfterSort, AddressOf AfterSort
                    AddHandler tabGrids(viewtype).AfterDataRefresh, AddressOf AfterDataRefresh
                End If

            Case ACTFunctions.ViewType.OpportunityDetailView
                RemoveHandler ACTAPPL.CurrentOpportunityChanged, AddressOf ACTAPP_OpportunityChanged      'to avoid adding multiple handlers for same events
                AddHandler ACTAPPL.CurrentOpportunityChanged, AddressOf ACTAPP_OpportunityChanged
                ' Passing 0 never satisfies the pos > 0 test, so a new tab is appended at the end;
                ' if the tab already exists nothing is added.
                AddCustomTabPage(0)

            Case ACTFunctions.ViewType.OpportunityListView
                ' The buttons are added whenever this block runs, even if the grid was not found;
                ' the grid handlers are attached only when it was.
                If oppListviewGrid Is Nothing Then
                    oppListviewGrid = GetOppListviewGrid()
                    If oppListviewGrid IsNot Nothing Then
                        InitOppColorizeTimer(oppListviewGrid)
                        AddHandler oppListviewGrid.AfterResizeColumn, AddressOf AfterResizeColumn
                        AddHandler oppListviewGrid.AfterSort, AddressOf AfterSort
                        AddHandler oppListviewGrid.AfterDataRefresh, AddressOf AfterDataRefresh
                    End If
                    AddButtonsToOppListview()

                End If
        End Select


        ' AddNewComplete on the current opportunity list starts the delayed recording of a new
        ' opportunity's first stage; remove-then-add keeps one subscription across repeated view
        ' loads.
        If ACTAPPL.ApplicationState.CurrentOpportunities IsNot Nothing Then
            RemoveHandler CType(ACTAPPL.ApplicationState.CurrentOpportunities, DataList).AddNewComplete, AddressOf ACTAPPL_CurrentoppDetailList_AddNewComplete
            AddHandler CType(ACTAPPL.ApplicationState.CurrentOpportunities, DataList).AddNewComplete, AddressOf ACTAPPL_CurrentoppDetailList_AddNewComplete
        End If

    End Sub

    ''' <summary>
    ''' Takes the add-on's toolbar buttons and menu items off every view as the UI closes.
    ''' </summary>
    Private Sub ACTAPP_UIClosing(ByVal Sender As Object, ByVal e As EventArgs)
        AddonCommandInterface.RemoveToolbarButtonsAndMenuItemFromAllViews()
    End Sub

    ''' <summary>
    ''' Undoes the per-logon subscriptions made in ACTAPP_AfterLogon and resets the registered user;
    ''' a failing reset is ignored so logoff goes on.
    ''' </summary>
    Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As EventArgs)
        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        RemoveHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        Try
            ThisAddon.Registration.ResetUser()
        Catch ex As Exception

        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Nothing is released here; handler removal happens in ACTAPP_BeforeLogoff.
    ''' </summary>
    Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnLoad

    End Sub

    ''' <summary>
    ''' CreateSubKey opens the key or creates it, so reading never fails on a missing key. The flag
    ''' is deleted only after InitializeHistoryTable returns True, so a failed initialization is
    ''' tried again at the next logon.
    ''' </summary>
    Private Sub UpdateNewCustomTable()
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\Opportunity Stage Tracking Table Manager")

        If key.GetValue("UpdateCompleted", "") = "1" Then

            If TableManager.InitializeHistoryTable() Then
                key.DeleteValue("UpdateCompleted")
            End If
        End If
        key.Close()

    End Sub
    ''' <summary>
    ''' The ini file is named after the core database, so a database named "Sales" uses Sales.ini in
    ''' the data folder and each database keeps its own alert thresholds and flags.
    ''' </summary>
    Friend Shared Sub InitializeIniFile()
        DataFolder = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATA_FOLDER)
        iniFile = New OldIniFile(IO.Path.Combine(DataFolder, String.Format("{0}.ini", ACTFunctions.GetCoreDatabaseName(ACTAPPL))))
    End Sub
    ''' <summary>
    ''' Gate for the add-on's main window: users whose access is not cleared get nothing, a database
    ''' without current tables gets an offer to run the table installer, and otherwise frmInterface
    ''' opens modelessly.
    ''' </summary>
    Public Sub ShowInterface(ByVal text As String)

        If Not ThisAddon.Registration.HasUserClearedAccess Then
            Exit Sub
        End If

        clearedOnce = True

        Dim errorText As String = Nothing
        ' IsDatabaseReady reports a reason through errorText, which is logged when non-empty
        ' before the user is prompted.
        If Not TableManager.IsDatabaseReady(errorText) Then
            If errorText <> String.Empty Then
                TraceLog.Write(errorText)
            End If
            ' An empty path means no installer was located, and the user is only told to run the
            ' add-on installer again.
            Dim installerPath As String = TableManager.GetPotentialLocation()

            If installerPath <> String.Empty Then
                Dim answer As System.Windows.Forms.DialogResult = MessageBox.Show("You need to either add the Stage Tracking tables to this database or update them before you can use this add-on. Do you want to do this now?", ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.YesNo, MessageBoxIcon.Error)
                If answer = System.Windows.Forms.DialogResult.Yes Then
                    ' The open database path, and for administrators their logon name, are written
                    ' under the same registry key that UpdateNewCustomTable reads, before the
                    ' installer process is started.
                    Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\Opportunity Stage Tracking Table Manager")
                    key.SetValue("DbPath", ACTAPPL.PADFileToOpen)
                    If UserRoles.isAdministrator(ACTAPPL) Then key.SetValue("Username", ACTAPPL.ActFramework.CurrentUser.UserLogOn)
                    key.Close()

                    Try
                        ' If the process cannot start, its message is shown and nothing else
                        ' changes; the user can try again from the command.
                        Process.Start(installerPath)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                End If
            Else
                MessageBox.Show("You need to either add the Stage Tracking tables to this database or update them before you can use this add-on. For this, run the installer for the add-on again.", ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.YesNo, MessageBoxIcon.Error)
            End If
        Else
            Dim int As New frmInterface

            int.Show()

            ' With the latch set, ACTAPP_ViewLoaded hooked no grids this session, so the window
            ' opens but colouring and the stage tab wait for a restart.
            If clearedOnceDismissed Then
                MessageBox.Show("Please restart Act! to activate the add-on.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the "Lookup Stages" button, and the manual colour button when automatic colouring is
    ''' off, to the opportunity list's filter area, to the right of its reset button. Example: reset
    ''' at Left 100, Width 75 gives lookup Left 185, Width 101, then the colour button Left 296,
    ''' Width 125.
    ''' </summary>
    Private Sub AddButtonsToOppListview()
        Dim filterArena As Object = SearchLayout.ControlByName("filterArenaControl", CType(ACTAPPL.CurrentView, Control))
        If filterArena IsNot Nothing Then

            Dim resetButton As Button = SearchLayout.ControlByName("resetButton", CType(filterArena, Control))
            lookupButton = New Button
            lookupButton.Name = "FenmelixOSTLookupButton"
            lookupButton.Text = "  Lookup Stages"
            lookupButton.Image = IconImageList.Images(0)
            lookupButton.TextImageRelation = TextImageRelation.ImageBeforeText
            AddHandler lookupButton.Click, AddressOf btnLookup_Click

            ' Without a reset button the lookup button keeps its default size and position.
            If resetButton IsNot Nothing Then

                lookupButton.Left = resetButton.Left + resetButton.Width + 10
                lookupButton.Top = resetButton.Top
                lookupButton.Width = resetButton.Width + 26
                lookupButton.Height = resetButton.Height

            End If
            CType(filterArena, Control).Controls.Add(lookupButton)
            lookupButton.BringToFront()
        End If

        ' The Nothing test keeps a second colour button from being added; with AlwaysColorize on
        ' the list is coloured automatically and no button is offered.
        If manualColorizeButton(4) Is Nothing AndAlso filterArena IsNot Nothing AndAlso Not AlwaysColorizeListview() Then
            manualColorizeButton(4) = New Button
            manualColorizeButton(4).Name = "FenmelixOSTColorizeButton"
            manualColorizeButton(4).Text = COLORIZE
            manualColorizeButton(4).Left = lookupButton.Left + lookupButton.Width + 10
            manualColorizeButton(4).Top = lookupButton.Top
            manualColorizeButton(4).Width = lookupButton.Width + 24
            manualColorizeButton(4).Height = lookupButton.Height
            manualColorizeButton(4).Image = IconImageList.Images(0)
            manualColorizeButton(4).TextImageRelation = TextImageRelation.ImageBeforeText
            CType(filterArena, Control).Controls.Add(manualColorizeButton(4))
            manualColorizeButton(4).BringToFront()
            AddHandler manualColorizeButton(4).Click, AddressOf btnManualColorize_Click
        End If
        If filterArena IsNot Nothing Then CType(filterArena, Control).Refresh()
    End Sub

    ''' <summary>
    ''' Any exception while wrapping the current view is swallowed and gives Nothing, which
    ''' ACTAPP_ViewLoaded checks before hooking handlers.
    ''' </summary>
    Private Function GetOppListviewGrid() As ActFlexGrid
        Dim grid As ActFlexGrid = Nothing
        Dim view As ActAppUI.Listview = Nothing
        Try
            view = New OpportunityListView(ACTAPPL.CurrentView)
            If view IsNot Nothing Then grid = view.ActFlexGrid
        Catch ex As Exception

        End Try
        Return grid
    End Function

    ''' <summary>
    ''' Wraps the view as a detail view, gives its tab control the beacon images, takes the
    ''' opportunity tab's grid and selects that tab; a one-second one-shot timer then selects the
    ''' first tab again. Any exception yields Nothing.
    ''' </summary>
    Private Function GetTabGrid(ByVal view As Act.UI.IView) As ActFlexGrid
        Dim grid As ActFlexGrid = Nothing
        Dim dv As DetailsView = Nothing
        Try
            dv = New DetailsView(view)
            dv.TabControl.ImageList = AlertBeaconImageList
            If view IsNot Nothing Then
                grid = CType(dv.OpportunityTab.TheGrid, ActFlexGrid)
                dv.TabControl.SelectedTab = dv.OpportunityTab.TheGrid.Parent.Parent
                Dim timer As New Timer
                timer.Enabled = True
                timer.Interval = 1000
                timer.Tag = dv.TabControl
                AddHandler timer.Tick, AddressOf tmrDisplayTab_tick
            End If
        Catch ex As Exception

        End Try
        Return grid
    End Function

    ''' <summary>
    ''' One-shot timer: the handler is removed and the timer disposed before acting, so it fires
    ''' once. Its Tag carries the tab control to switch back to index 0.
    ''' </summary>
    Private Sub tmrDisplayTab_tick(sender As Object, e As EventArgs)
        RemoveHandler CType(sender, Timer).Tick, AddressOf tmrDisplayTab_tick
        CType(sender, Timer).Dispose()
        CType(sender.tag, TabControl).SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Same wrapping pattern as GetTabGrid, for the contact detail view's opportunity tab
    ''' toolstrip; Nothing on any exception.
    ''' </summary>
    Private Function GetTabToolstrip(ByVal view As Act.UI.IView) As ToolStrip
        Dim toolstrip As ToolStrip = Nothing
        Dim dv As ContactDetailsView = Nothing
        Try
            dv = New ContactDetailsView(view)
            If view IsNot Nothing Then
                toolstrip = dv.OpportunityTab.Toolstrip
            End If
        Catch ex As Exception

        End Try
        Return toolstrip
    End Function

#Region "Opportunity View"

    ''' <summary>
    ''' Each change of the current opportunity reloads the stage history tab for the new record.
    ''' </summary>
    Private Sub ACTAPP_OpportunityChanged(sender As Object, e As EventArgs)
        RefreshTabContent()
    End Sub

    ''' <summary>
    ''' Does nothing while the history manager is unavailable; builds the tab first when it does not
    ''' exist yet, then reloads and formats the grid.
    ''' </summary>
    Private Sub RefreshTabContent()
        If OSTHistoryManager IsNot Nothing Then
            If tpCustomTabPage IsNot Nothing Then
                LoadContentAndFormatGrid()
            Else
                AddCustomTabPage(0)
                LoadContentAndFormatGrid()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A new opportunity is not read at once: the timer waits the TIMER_DELAY setting in
    ''' milliseconds before TimerOpp_Tick reads the current record. CInt throws on a non-numeric
    ''' setting. Remove-then-add keeps a single Tick handler.
    ''' </summary>
    Private Sub ACTAPPL_CurrentoppDetailList_AddNewComplete(sender As Object, dataListChangeEventArgs As DataListChangeEventArgs)
        timerOpp.Interval = CInt(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TIMER_DELAY))
        timerOpp.Enabled = True
        RemoveHandler timerOpp.Tick, AddressOf TimerOpp_Tick
        AddHandler timerOpp.Tick, AddressOf TimerOpp_Tick
    End Sub

    ''' <summary>
    ''' Disabling first makes each add produce one tick. A still-unsaved opportunity gets the
    ''' warning label and waits for its Updated event; an already saved one gets its first history
    ''' record now, and the tab reloads on success.
    ''' </summary>
    Private Sub TimerOpp_Tick(sender As Object, e As EventArgs)
        timerOpp.Enabled = False

        Try
            ' A current record that is not an Opportunity makes the cast throw; the catch leaves
            ' newOpp holding its previous value.
            newOpp = CType(ACTFunctions.GetCurrentRecord(ACTAPPL), Act.Framework.Opportunities.Opportunity)
        Catch ex As Exception

        End Try

        If newOpp IsNot Nothing Then
            If newOpp.IsNew Then
                WarningLabel.Visible = True
                RemoveHandler newOpp.Updated, AddressOf NewOpp_Updated
                AddHandler newOpp.Updated, AddressOf NewOpp_Updated
            Else
                Dim success = CreateNewRecord(newOpp.Stage, newOpp)
                If success Then
                    RefreshTabContent()

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unhooks first, so only the first save after creation writes a history record. newOpp is
    ''' cleared only when the record was created.
    ''' </summary>
    Private Sub NewOpp_Updated()

        RemoveHandler newOpp.Updated, AddressOf NewOpp_Updated

        Dim success = CreateNewRecord(newOpp.Stage, newOpp)
        If success Then
            RefreshTabContent()
            newOpp = Nothing
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Must follow InitializeIniFile because the alert thresholds are read through iniFile.
    ''' </summary>
    Friend Shared Sub InitializeAlertManager()
        AlertManager = New StageAlertManager(iniFile)
    End Sub

    ''' <summary>
    ''' Lazy getter: a constructor failure is swallowed, the getter returns Nothing, and the next
    ''' access tries again. ACTAPP_ViewLoaded and RefreshTabContent treat Nothing as the feature
    ''' being unavailable.
    ''' </summary>
    Public Shared Property OSTHistoryManager() As OSTHistoryManager
        Get
            If _ostHistoryManager Is Nothing Then
                Try
                    _ostHistoryManager = New OSTHistoryManager()
                Catch ex As Exception

                End Try
            End If
            Return _ostHistoryManager
        End Get

        Set(value As OSTHistoryManager)
            _ostHistoryManager = value
        End Set
    End Property

    ''' <summary>
    ''' Declares the six pickable columns; their DisplayName values are what the COLUMNS setting
    ''' stores.
    ''' </summary>
    Private Sub InitializeColumnsAvailableToBeDisplayed()
        ColumnsAvailableToBeDisplayed = New List(Of CustomField)
        ColumnsAvailableToBeDisplayed.Add(OSTHistoryManager.StatusField)
        ColumnsAvailableToBeDisplayed.Add(OSTHistoryManager.ProcessNameField)
        ColumnsAvailableToBeDisplayed.Add(OSTHistoryManager.StageNameField)
        ColumnsAvailableToBeDisplayed.Add(OSTHistoryManager.StageStartDateField)
        ColumnsAvailableToBeDisplayed.Add(OSTHistoryManager.UserIDField)
        ColumnsAvailableToBeDisplayed.Add(OSTHistoryManager.DaysField)

    End Sub

    ''' <summary>
    ''' Parses the user's COLUMNS setting, a comma-separated list of display names. Example: "A,B,Z"
    ''' where only A and B match a DisplayName yields [A, B] in that order; Z, or a name with a
    ''' stray space, is dropped silently. Runs again after the column dialog closes with OK.
    ''' </summary>
    Friend Shared Sub InitializeColumnsToDisplay()
        Dim columns As String = ThisAddon.ApplicationSettings.GetSetting(AppSettings.COLUMNS, ApplicationSettings.Location.User)

        Dim arrColumns() As String = columns.Split(","c)

        columnsToBeDisplayed = New List(Of CustomField)

        For i As Integer = 0 To arrColumns.GetUpperBound(0)
            Dim columnName As String = arrColumns(i)
            Dim field As CustomField = GetFieldBasedOnName(columnName)

            If field IsNot Nothing Then
                columnsToBeDisplayed.Add(field)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Linear search returning the first available field whose DisplayName equals the name, or
    ''' Nothing when none does.
    ''' </summary>
    Private Shared Function GetFieldBasedOnName(Name As String) As CustomField
        Dim foundField As CustomField = Nothing
        For Each field In ColumnsAvailableToBeDisplayed
            If field.DisplayName = Name Then
                foundField = field
                Exit For
            End If
        Next
        Return foundField

    End Function

#Region "Custom Tables"

    ''' <summary>
    ''' Nothing until AddCustomTabPage first builds the tab; RefreshTabContent and
    ''' LoadContentAndFormatGrid test it to decide whether to build or skip.
    ''' </summary>
    Friend WithEvents tpCustomTabPage As TabPage
    Friend WithEvents tsOST As ToolStrip
    Friend WithEvents customTableGridView As DataGridView
    Friend WithEvents btnLaunchInterface As ToolStripButton
    Friend WithEvents btnLookup As ToolStripButton
    Friend WithEvents mnuLookupSpecificCampaign As ToolStripMenuItem
    Friend WithEvents mnuLookupAllCampaigns As ToolStripMenuItem
    Friend WithEvents btnOptions As ToolStripDropDownButton
    Friend WithEvents mnuCustomizeColumns As ToolStripMenuItem
    ''' <summary>
    ''' Replaced by a new label each time the tab is built; CreateNewRecord hides it once a record
    ''' is saved.
    ''' </summary>
    Friend WarningLabel As New ToolStripLabel
    Dim oppView As OpportunityDetailsView
    Dim curTabPositionIndex As Int32
    ''' <summary>
    ''' Stage and history IDs of the first selected row, captured in Cell_MouseDown; SortGrid
    ''' reselects by the stage ID and the edit command finds its record by the history ID.
    ''' </summary>
    Dim currentStageId As String
    Dim currentHistoryId As String
    ''' <summary>
    ''' Cached so the descriptor lookup runs once per session rather than on every reload.
    ''' </summary>
    Dim stageStartDateField As CustomEntityFieldDescriptor = Nothing
    ''' <summary>
    ''' Adds the "Stage Tracking" tab to the opportunity detail view unless a tab named "ExpoOST" is
    ''' already among its non-system tabs. A pos from 1 up to the current tab count inserts there
    ''' (with 5 tabs, pos 3 lands at index 3 and pos 5 at the end); 0 or anything larger appends.
    ''' </summary>
    Private Sub AddCustomTabPage(pos As Int32)
        oppView = New OpportunityDetailsView(ACTAPPL.CurrentView)

        Dim OSTTabExists As Boolean
        Dim tpContactsTab As TabPage = Nothing

        If oppView IsNot Nothing Then
            Dim notSystemTabPages As TabPage() = oppView.NotSystemTabPages
            If notSystemTabPages IsNot Nothing Then
                For Each tp As TabPage In notSystemTabPages
                    If tp.Name = "contactsTab" Then
                        tpContactsTab = tp
                    ElseIf tp.Name = "ExpoOST" Then
                        OSTTabExists = True
                        Exit For
                    End If
                Next
            End If
        End If

        If Not OSTTabExists Then
            Dim oppTabs As TabControl = oppView.TabControl

            tpCustomTabPage = New TabPage
            tpCustomTabPage.Name = "ExpoOST"
            tpCustomTabPage.Text = "Stage Tracking"

            AddControlsToCustomTab(tpCustomTabPage)


            If pos > 0 AndAlso Not pos > CType(oppView.TabControl, TabControl).TabPages.Count Then
                oppTabs.TabPages.Insert(pos, tpCustomTabPage)
            Else
                oppTabs.TabPages.Add(tpCustomTabPage)
            End If
            oppTabs.ImageList = AlertBeaconImageList


            ' Clears every tab's image so that only the beacon set later on this tab shows.
            For Each tp As TabPage In oppTabs.TabPages
                tp.ImageKey = Nothing
            Next

            LoadContentAndFormatGrid()

        Else
            ' When the tab already exists only the stored position index is updated; the grid is
            ' not reloaded here.
            curTabPositionIndex = GetCurrentTabPositionIndex()

        End If

    End Sub

    ''' <summary>
    ''' Only when the current view type is ListView does it look for the "ExpoOST" tab in the
    ''' contact detail tabs and return its index; every other case, a missing tab or an exception
    ''' gives 0.
    ''' </summary>
    Private Function GetCurrentTabPositionIndex() As Int32
        Dim result As Int32
        Dim originalContactPositionIndex As Int32
        If ACTFunctions.GetCurrentViewType(ACTAPPL) = ACTFunctions.ViewType.ListView Then
            Try
                Dim dv As ContactDetailsView = New ContactDetailsView(ACTAPPL.CurrentView)
                If dv IsNot Nothing Then
                    Dim tabControl As TabControl = CType(dv.TabControl, TabControl)
                    If tabControl IsNot Nothing Then
                        For i = 0 To tabControl.TabPages.Count - 1
                            If tabControl.TabPages(i).Name = "ExpoOST" Then
                                originalContactPositionIndex = i
                                Exit For
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception

            End Try

            result = originalContactPositionIndex

        End If
        Return result

    End Function

    ''' <summary>
    ''' Builds the tab's toolstrip and grid in designer style. Init and layout are suspended while
    ''' properties are set and resumed at the end, after both controls are in the tab; event
    ''' handlers are attached last.
    ''' </summary>
    Private Sub AddControlsToCustomTab(tp As TabPage)
        tsOST = New System.Windows.Forms.ToolStrip()
        customTableGridView = New DataGridView
        btnLaunchInterface = New System.Windows.Forms.ToolStripButton()
        btnLookup = New System.Windows.Forms.ToolStripButton()
        btnOptions = New System.Windows.Forms.ToolStripDropDownButton()
        mnuLookupSpecificCampaign = New System.Windows.Forms.ToolStripMenuItem()
        mnuLookupAllCampaigns = New System.Windows.Forms.ToolStripMenuItem()
        mnuCustomizeColumns = New System.Windows.Forms.ToolStripMenuItem()

        ' A new label instance per build, so each tab's toolstrip owns its own label.
        WarningLabel = New System.Windows.Forms.ToolStripLabel

        With CType(customTableGridView, System.ComponentModel.ISupportInitialize)
            .BeginInit()
            tsOST.SuspendLayout()
            tp.SuspendLayout()
            '
            'ts
            '
            tsOST.Location = New System.Drawing.Point(0, 0)
            tsOST.Name = "ToolStrip1"
            tsOST.Size = New System.Drawing.Size(709, 25)
            tsOST.TabIndex = 0
            tsOST.Text = "ToolStrip1"
            tsOST.GripStyle = ToolStripGripStyle.Hidden
            '
            'warning label
            '
            WarningLabel.Text = "NOTE: The stage will only appear in the grid when you save your new opportunity."
            WarningLabel.Font = New System.Drawing.Font(WarningLabel.Font, FontStyle.Bold)
            WarningLabel.ForeColor = Color.Red
            WarningLabel.Alignment = ToolStripItemAlignment.Left
            WarningLabel.Visible = False

            '
            'btnOptions
            '
            btnOptions.Name = "btnOptions"
            btnOptions.DisplayStyle = ToolStripItemDisplayStyle.Text
            btnOptions.Text = "Options"
            btnOptions.Size = New Size(50, 22)
            btnOptions.Alignment = ToolStripItemAlignment.Right
            btnOptions.Margin = New Padding(12, 0, 12, 0)
            ' The Options drop-down holds only the Customize Columns item.
            btnOptions.DropDownItems.AddRange(New ToolStripItem() {mnuCustomizeColumns})

            '
            'btnLaunchInterface
            '
            btnLaunchInterface.Name = "btnAddon"
            btnLaunchInterface.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
            btnLaunchInterface.Image = System.Drawing.Image.FromStream(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & ".Icon.ico"))
            btnLaunchInterface.Size = New System.Drawing.Size(23, 22)
            btnLaunchInterface.Alignment = ToolStripItemAlignment.Right
            btnLaunchInterface.ToolTipText = ThisAddon.Name
            '
            'btnLookups
            '
            btnLookup.Name = "btnLookups"
            btnLookup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
            btnLookup.Text = "Lookup"
            btnLookup.Size = New Size(50, 22)
            btnLookup.Alignment = ToolStripItemAlignment.Left
            btnLookup.Margin = New Padding(12, 0, 12, 0)

            '
            'mnuLookupSpecificCampaign
            '
            mnuLookupSpecificCampaign.Name = "LookupSpecificToolStripMenuItem"
            mnuLookupSpecificCampaign.Size = New System.Drawing.Size(152, 22)
            mnuLookupSpecificCampaign.Text = "Lookup Specific Campaign Results..."

            '
            'mnuLookupAllCampaigns
            '
            mnuLookupAllCampaigns.Name = "LookupAllToolStripMenuItem"
            mnuLookupAllCampaigns.Size = New System.Drawing.Size(152, 22)
            mnuLookupAllCampaigns.Text = "Lookup All Campaigns Results..."

            '
            'mnuCustomizeColumns
            '
            mnuCustomizeColumns.Name = "CustomizeColumnsStripMenuItem"
            mnuCustomizeColumns.Size = New System.Drawing.Size(152, 22)
            mnuCustomizeColumns.Text = "Customize Columns..."

            '
            'ts
            '
            tsOST.Items.AddRange(New System.Windows.Forms.ToolStripItem() {WarningLabel, btnOptions, btnLookup, btnLaunchInterface})

            '
            'customTableGridView
            '
            customTableGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
            customTableGridView.Dock = System.Windows.Forms.DockStyle.Fill
            customTableGridView.Location = New System.Drawing.Point(0, 25)
            customTableGridView.Name = "DataGridView1"
            customTableGridView.Size = New System.Drawing.Size(709, 399)
            customTableGridView.TabIndex = 1
            customTableGridView.BackgroundColor = Color.White

            ' Cells change only through code, so dates are edited through the edit dialog rather
            ' than typed into cells.
            customTableGridView.EditMode = DataGridViewEditMode.EditProgrammatically
            customTableGridView.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
            customTableGridView.GridColor = Color.White
            customTableGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            customTableGridView.RowHeadersVisible = False
            ' Without the blank new-row line every row is backed by a DataRowView, which
            ' Cell_MouseDown and DeleteSelectedRecords cast to.
            customTableGridView.AllowUserToAddRows = False

            '
            'context menu
            '
            Dim contextMenuStrip As New System.Windows.Forms.ContextMenuStrip
            mnuEditRecord = New System.Windows.Forms.ToolStripMenuItem()
            mnuEditRecord.Name = "EditToolStripMenuItem"
            mnuEditRecord.Size = New System.Drawing.Size(152, 22)
            mnuEditRecord.Text = "Edit Record Date..."

            mnuDeleteRecord = New System.Windows.Forms.ToolStripMenuItem()
            mnuDeleteRecord.Name = "DeleteToolStripMenuItem"
            mnuDeleteRecord.Size = New System.Drawing.Size(152, 22)
            mnuDeleteRecord.Text = "Delete"

            contextMenuStrip.Items.AddRange(New ToolStripItem() {mnuEditRecord, mnuDeleteRecord})
            ' Right-click menu for the grid; Cell_MouseDown sets each item's Enabled state from
            ' the selection count before it opens.
            customTableGridView.ContextMenuStrip = contextMenuStrip
            AddHandler mnuDeleteRecord.Click, AddressOf mnuDeleteRecord_Click
            AddHandler mnuEditRecord.Click, AddressOf mnuEditRecord_Click

            '
            'customtab
            '
            tp.Controls.Add(customTableGridView)
            ' The toolstrip is added after the Fill-docked grid, so with its default Top docking
            ' it is laid out first and the grid fills the space below it.
            tp.Controls.Add(tsOST)
            tsOST.ResumeLayout()
            .EndInit()
            tp.ResumeLayout(False)
            tp.PerformLayout()

            ' Handlers for sorting, selection, width persistence and the context menu are attached
            ' only after layout resumes.
            AddHandler customTableGridView.ColumnHeaderMouseClick, AddressOf ColumnHeader_MouseClick
            AddHandler customTableGridView.CellMouseDown, AddressOf Cell_MouseDown
            AddHandler customTableGridView.ColumnWidthChanged, AddressOf grid_ColumnWidthChanged
            AddHandler customTableGridView.SelectionChanged, AddressOf grid_SelectionChanged
            AddHandler customTableGridView.DoubleClick, AddressOf grid_doubleclick
            AddHandler btnLaunchInterface.Click, AddressOf btnLaunchInterface_Click
            AddHandler customTableGridView.Sorted, AddressOf grid_sorted
            AddHandler btnLookup.Click, AddressOf btnLookup_Click
            AddHandler mnuCustomizeColumns.Click, AddressOf mnuCustomizeColumns_Click

        End With


    End Sub

    ''' <summary>
    ''' Double-clicking goes through the same admin check and record lookup as the menu command.
    ''' </summary>
    Private Sub grid_doubleclick(sender As Object, e As EventArgs)
        mnuEditRecord_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Selection changes and sorts both re-run FormatActiveRow so the clock icon and the days
    ''' colours follow the rows.
    ''' </summary>
    Private Sub grid_SelectionChanged(sender As Object, e As EventArgs)
        FormatActiveRow()
    End Sub

    ''' <summary>
    ''' Opens the stage lookup dialog modally; the same handler serves the tab button and the list
    ''' view button.
    ''' </summary>
    Private Sub btnLookup_Click(sender As Object, e As EventArgs)
        Using lk As frmLookup = New frmLookup
            lk.ShowDialog()
        End Using
    End Sub

    Private Sub grid_sorted(sender As Object, e As EventArgs)
        FormatActiveRow()
    End Sub

    ''' <summary>
    ''' Blocks non-administrators when the AdminRequired ini flag is on (the default). The record
    ''' whose ID matches currentHistoryId is taken from the grid's Tag list; if the Tag is not a
    ''' list yet the exception is swallowed and no dialog opens. The whole list goes to the dialog,
    ''' and OK reloads the tab.
    ''' </summary>
    Private Sub mnuEditRecord_Click(sender As Object, e As EventArgs)

        If AdminRequiredToEditDelete() AndAlso Not UserRoles.isAdministrator(ACTAPPL) Then
            MessageBox.Show("Sorry! You need to be an administrator of the database to perform this task.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim changedRecord As OSTHistory = Nothing
        Try
            For Each history As OSTHistory In CType(customTableGridView.Tag, List(Of OSTHistory))
                If history.ID.ToString = currentHistoryId Then
                    changedRecord = history
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try

        If changedRecord IsNot Nothing Then
            Using form As New frmEditRecordDate(changedRecord, CType(customTableGridView.Tag, List(Of OSTHistory)))
                Dim result = form.ShowDialog
                If result = System.Windows.Forms.DialogResult.OK Then
                    RefreshTabContent()
                End If
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Same admin gate as editing, then a confirmation that states how many rows are selected and
    ''' defaults to No.
    ''' </summary>
    Private Sub mnuDeleteRecord_Click(sender As Object, e As EventArgs)

        If AdminRequiredToEditDelete() AndAlso Not UserRoles.isAdministrator(ACTAPPL) Then
            MessageBox.Show("Sorry! You need to be an administrator of the database to perform this task.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim response As DialogResult = MessageBox.Show(String.Format("Are you sure you want to delete these {0} records?", customTableGridView.SelectedRows.Count), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
        If response = DialogResult.No Then Exit Sub

        DeleteSelectedRecords()
    End Sub

    ''' <summary>
    ''' Deletion path: capture the first selected row's index, collect selected IDs from the bound
    ''' rows, match them to OSTHistory objects in the Tag list by their string form, delete each,
    ''' reload, reselect by position, then recompute Days over what remains and reload again to show
    ''' the new values.
    ''' </summary>
    Private Sub DeleteSelectedRecords()
        Dim selectedRecords As List(Of Guid) = New List(Of Guid)
        Dim customEntityRecords As New List(Of OSTHistory)

        ' Captured before the reload; if rows 0 to 2 exist and row 2 is deleted, Rows(2) no longer
        ' exists and the reselect below fails silently.
        Dim idx As Int32 = customTableGridView.SelectedRows(0).Index 'may not be the first row in the grid


        For i = 0 To customTableGridView.SelectedRows.Count - 1
            ' Each selected row is read through its DataRowView, whose ID column holds the
            ' record's Guid.
            selectedRecords.Add(CType(CType(customTableGridView.SelectedRows(i).DataBoundItem, System.Data.DataRowView)("ID"), Guid))
        Next

        For Each customRecord As Guid In selectedRecords
            For Each h As OSTHistory In CType(customTableGridView.Tag, List(Of OSTHistory))
                If h.ID.ToString = customRecord.ToString Then
                    customEntityRecords.Add(h)
                End If
            Next
        Next

        For Each h As OSTHistory In customEntityRecords
            OSTHistoryManager.Manager.DeleteCustomEntity(h)
        Next

        RefreshTabContent()

        Try
            If customTableGridView.Rows.Count > 0 Then
                customTableGridView.Rows(idx).Selected = True
            End If
        Catch ex As Exception

        End Try

        ' Works on the list that the reload above put into Tag, so the deleted records are no
        ' longer in it.
        RecalculateDays(CType(customTableGridView.Tag, List(Of OSTHistory)))
        RefreshTabContent()
    End Sub
    Private Sub btnLaunchInterface_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowInterface("")
    End Sub

    ''' <summary>
    ''' Clearing the columns makes LoadContentAndFormatGrid rebuild them from the newly saved
    ''' choice, since it adds columns only when the grid has none.
    ''' </summary>
    Private Sub mnuCustomizeColumns_Click(sender As Object, e As EventArgs)
        Dim result As DialogResult
        Using form As New frmCustomizeColumns
            result = form.ShowDialog()
        End Using
        If result = DialogResult.OK Then
            customTableGridView.Columns.Clear()
            InitializeColumnsToDisplay()
            RefreshTabContent()
            SortGrid()
        End If
    End Sub

    ''' <summary>
    ''' True while LoadContentAndFormatGrid builds columns, so the widths ShowGridColumn assigns are
    ''' not written back as user preferences.
    ''' </summary>
    Dim bSkip As Boolean
    Private Sub grid_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        Try
            If Not bSkip Then
                If e.Column.DataPropertyName <> String.Empty Then
                    ' Saved under "OSTGridWidth_" plus the column's DataPropertyName, the same key
                    ' LoadContentAndFormatGrid reads. The filler column has no DataPropertyName,
                    ' so its width is never stored.
                    ThisAddon.ApplicationSettings.SetSetting(New ApplicationSettings.StringSetting("OSTGridWidth_" & e.Column.DataPropertyName, 0), e.Column.Width, ApplicationSettings.Location.User)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A right-click with exactly one row selected moves the selection to the clicked row; with
    ''' several selected it adds the clicked row. Header clicks give RowIndex -1, the row access
    ''' throws, and the outer Try ends the handler.
    ''' </summary>
    Private Sub Cell_MouseDown(sender As Object, e As DataGridViewCellMouseEventArgs)

        Try
            If e.Button = MouseButtons.Right Then
                If customTableGridView.SelectedRows.Count = 1 Then customTableGridView.SelectedRows(0).Selected = False
                customTableGridView.Rows(e.RowIndex).Selected = True
            End If

            ' Editing needs exactly one row, deleting at least one.
            mnuEditRecord.Enabled = (customTableGridView.SelectedRows.Count = 1)
            mnuDeleteRecord.Enabled = (customTableGridView.SelectedRows.Count > 0)

            If customTableGridView.SelectedRows.Count > 0 Then
                Try
                    ' IDs come from the first selected row; if reading either value fails, both
                    ' IDs are reset to Nothing.
                    currentStageId = CStr(CType(customTableGridView.SelectedRows(0).DataBoundItem, DataRowView)("StageID"))
                    currentHistoryId = (CType(customTableGridView.SelectedRows(0).DataBoundItem, DataRowView)("ID")).ToString
                Catch ex As Exception
                    currentStageId = Nothing
                    currentHistoryId = Nothing
                End Try
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ShowContextMenu()

    End Sub

    Private Sub ColumnHeader_MouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        ' e.ColumnIndex is the position in the Columns collection, not the display position. A
        ' grid whose SortOrder is still None, 0, stores "-1", which GetLastSortOrder reads as
        ' ascending.
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.SORTED_COLUMN, CStr(e.ColumnIndex), ApplicationSettings.Location.User)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.SORT_ORDER, CStr(CType(customTableGridView.SortOrder, Int32) - 1), ApplicationSettings.Location.User) 'ListsortDirection 0 for Ascending, 1 for Descending, while SortOrder is 1 for Ascending and 2 for Descending
    End Sub

    ''' <summary>
    ''' Reapplies the saved sort when the saved index is below the number of visible columns, then
    ''' reselects the row whose StageID equals currentStageId. Sorting failures are swallowed, so a
    ''' bad saved index leaves the order unchanged.
    ''' </summary>
    Private Sub SortGrid()

        'reapllying sorting order
        Try
            Dim columnIndex As Int32? = GetLastSortedColumnIndex()
            If columnIndex.HasValue Then
                Dim idx As Int32 = columnIndex.Value
                If customTableGridView IsNot Nothing AndAlso customTableGridView.Columns.GetColumnCount(DataGridViewElementStates.Visible) > idx Then
                    Try
                        customTableGridView.Sort(customTableGridView.Columns(idx), GetLastSortOrder)
                    Catch ex As Exception

                    End Try
                End If
            End If
        Catch ex As Exception

        End Try
        'reselect same row

        Dim bs As BindingSource = CType(customTableGridView.DataSource, BindingSource)
        If bs IsNot Nothing AndAlso currentStageId <> String.Empty Then

            ' Find returns the first matching position, or -1 when no row has that StageID; with
            ' the same stage recorded twice the first match is selected.
            Dim idx As Int32 = bs.Find("StageID", currentStageId)

            If idx > -1 Then
                customTableGridView.ClearSelection()
                customTableGridView.Rows(idx).Selected = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Current-stage rows get the clock icon and a Days cell coloured by alert status, with
    ''' selection colours equal to the base colours so the alert stays visible when selected; other
    ''' rows, when the Status column is shown, lose the icon and get standard highlight colours. The
    ''' beacon status comes from the last current-stage row, or OK when none is current.
    ''' </summary>
    Private Sub FormatActiveRow()
        'format grid based on sorted and selected column and overall status if not at the current stahge

        Dim status As StageAlertManager.OppAlertStatusEnum = StageAlertManager.OppAlertStatusEnum.OK

        If customTableGridView.Rows.Count > 0 Then
            Dim iconCellIndex As Int32? = GetIconColumnIndex()
            Dim daysCellIndex As Int32? = GetDaysColumnIndex()

            For Each row As DataGridViewRow In customTableGridView.Rows
                If CBool(row.DataBoundItem.Item("IsCurrentStage")) Then
                    status = GetOppAlertStatus(row.DataBoundItem)
                    If iconCellIndex.HasValue Then row.Cells(iconCellIndex.Value).Value = ClockIcon
                    If daysCellIndex.HasValue Then
                        row.Cells(daysCellIndex.Value).Style = GetStyle(status)
                        row.Cells(daysCellIndex.Value).Style.SelectionBackColor = row.Cells(daysCellIndex.Value).Style.BackColor
                        row.Cells(daysCellIndex.Value).Style.SelectionForeColor = row.Cells(daysCellIndex.Value).Style.ForeColor
                    End If
                Else
                    If iconCellIndex.HasValue Then
                        row.Cells(iconCellIndex.Value).Value = Nothing
                        If daysCellIndex.HasValue Then
                            row.Cells(daysCellIndex.Value).Style.SelectionBackColor = SystemColors.Highlight
                            row.Cells(daysCellIndex.Value).Style.SelectionForeColor = Color.White
                        End If
                    End If

                End If
            Next
        End If
        SetCustomTabBeacon(status)
        customTableGridView.Refresh()

    End Sub

    ''' <summary>
    ''' Returns the grid column bound to "Status", or Nothing when the user did not choose it. The
    ''' loop bound counts visible columns; every column added by ShowGridColumn and SetLastColumn is
    ''' visible, so it covers them.
    ''' </summary>
    Private Function GetIconColumnIndex() As Int32?
        Dim index As Int32? = Nothing

        For i = 0 To customTableGridView.Columns.GetColumnCount(DataGridViewElementStates.Visible) - 1
            If customTableGridView.Columns(i).DataPropertyName = "Status" Then
                index = i
                Exit For
            End If
        Next
        Return index

    End Function

    ''' <summary>
    ''' Same search for the column bound to "Days".
    ''' </summary>
    Private Function GetDaysColumnIndex() As Int32?
        Dim index As Int32? = Nothing

        For i = 0 To customTableGridView.Columns.GetColumnCount(DataGridViewElementStates.Visible) - 1
            If customTableGridView.Columns(i).DataPropertyName = "Days" Then
                index = i
                Exit For
            End If
        Next
        Return index

    End Function
    ''' <summary>
    ''' ImageKey is the status name, which selects the matching image in AlertBeaconImageList;
    ''' NotSet clears the image.
    ''' </summary>
    Private Sub SetTabPageBeacon(tp As TabPage, status As StageAlertManager.OppAlertStatusEnum)
        If status = StageAlertManager.OppAlertStatusEnum.NotSet Then
            tp.ImageKey = Nothing
        Else
            tp.ImageKey = status.ToString
        End If
    End Sub

    ''' <summary>
    ''' An empty grid also clears the beacon even when a status was passed.
    ''' </summary>
    Private Sub SetCustomTabBeacon(status As StageAlertManager.OppAlertStatusEnum)
        If customTableGridView.Rows.Count = 0 OrElse status = StageAlertManager.OppAlertStatusEnum.NotSet Then
            tpCustomTabPage.ImageKey = Nothing
        Else
            tpCustomTabPage.ImageKey = status.ToString
        End If
    End Sub

    ''' <summary>
    ''' Bold white text on green, dark orange or red for OK, Medium and High; NotSet falls through
    ''' the Select and keeps default colours.
    ''' </summary>
    Private Function GetStyle(status As StageAlertManager.OppAlertStatusEnum) As DataGridViewCellStyle
        Dim style As DataGridViewCellStyle = New DataGridViewCellStyle
        style.Font = New Font(customTableGridView.Font, FontStyle.Bold)
        Select Case status
            Case StageAlertManager.OppAlertStatusEnum.OK
                style.ForeColor = Color.White
                style.BackColor = Color.Green

            Case StageAlertManager.OppAlertStatusEnum.Medium
                style.ForeColor = Color.White
                style.BackColor = Color.DarkOrange

            Case StageAlertManager.OppAlertStatusEnum.High
                style.ForeColor = Color.White
                style.BackColor = Color.Red
        End Select
        Return style

    End Function

    ''' <summary>
    ''' Late-bound read of the row's IsCurrentStage column.
    ''' </summary>
    Private Function IsCurrentStage(dataBoundItem As Object) As Boolean
        Return CBool(dataBoundItem.Item("IsCurrentStage"))
    End Function

    ''' <summary>
    ''' Days that are missing or not numeric become -1 before the stage's thresholds are applied; a
    ''' Days value of "7" is passed as 7.
    ''' </summary>
    Private Function GetOppAlertStatus(dataBoundItem As Object) As StageAlertManager.OppAlertStatusEnum
        Dim StageID As String = CStr(dataBoundItem.Item("StageID"))
        Dim daysPassed As Int32 = -1
        If dataBoundItem.Item("Days") IsNot Nothing AndAlso IsNumeric(dataBoundItem.Item("Days")) Then
            daysPassed = CInt(dataBoundItem.Item("Days"))
        End If
        Return AlertManager.GetOppAlertStatus(StageID, daysPassed)

    End Function

    ''' <summary>
    ''' Loads the current opportunity's history records, copies them into a List, converts that to a
    ''' DataTable and binds it through a BindingSource. Any failure in the descriptor lookup, the
    ''' query or the conversion leaves the previous binding in place. Columns are built only when
    ''' the grid has none.
    ''' </summary>
    Friend Sub LoadContentAndFormatGrid()
        Dim curOpp As Act.Framework.Opportunities.Opportunity

        If tpCustomTabPage IsNot Nothing Then
            curOpp = ACTAPPL.ApplicationState.CurrentOpportunity
            Dim stageHistoryList As CustomEntityList(Of OSTHistory) = Nothing

            ' Sort data in descending order based on stage start dates

            ' just get list of stage history for current opportunity

            ' Finding the stage start date field descriptor in code is saving
            ' us a couple of seconds that it would take our process to look up 
            ' all the field descriptors

            Dim SortField(0) As CustomEntityFieldDescriptor

            If stageStartDateField Is Nothing Then
                Try
                    stageStartDateField = CType(OSTHistoryManager.GetFieldDescriptor(OSTHistoryManager.StageStartDateField), CustomEntityFieldDescriptor)
                Catch ex As Exception
                End Try
            End If
            If stageStartDateField IsNot Nothing Then
                SortField(0) = stageStartDateField
                ' Single sort key: newest stage start first.
                Dim criteria As SortCriteria() = New SortCriteria() {New SortCriteria(SortField(0), ListSortDirection.Descending)}

                Try
                    stageHistoryList = OSTHistoryManager.Manager.GetCustomSubEntities(curOpp, criteria)
                Catch ex As Exception
                End Try


                If stageHistoryList IsNot Nothing Then
                    Dim historyList As List(Of OSTHistory) = New List(Of OSTHistory)
                    For Each history As OSTHistory In stageHistoryList
                        historyList.Add(history)
                    Next
                    Dim historyTable As DataTable = Nothing
                    Try
                        historyTable = Data.ToDataTable(historyList)
                    Catch ex As Exception
                    End Try
                    If historyTable IsNot Nothing Then


                        ' The Tag list must match the bound table, because editing and deleting
                        ' map grid rows back to OSTHistory objects through it.
                        customTableGridView.Tag = historyList
                        ' Only the columns added by ShowGridColumn are shown, not one per
                        ' DataTable column.
                        customTableGridView.AutoGenerateColumns = False
                        Dim bs As New BindingSource
                        bs.DataSource = historyTable
                        customTableGridView.DataSource = bs
                        ' With no records the beacon is cleared here; otherwise it is set when
                        ' FormatActiveRow runs.
                        If stageHistoryList.Count = 0 Then
                            SetCustomTabBeacon(StageAlertManager.OppAlertStatusEnum.NotSet)
                        End If
                    End If

                End If
            End If

            ' Suppresses width saving while columns are created; both branches below reset it.
            bSkip = True

            If customTableGridView.Columns.Count = 0 Then
                For i = 0 To columnsToBeDisplayed.Count - 1
                    ' A missing width setting yields -1, which ShowGridColumn replaces with the
                    ' type's default width.
                    ShowGridColumn(customTableGridView, columnsToBeDisplayed(i), i, CInt(ThisAddon.ApplicationSettings.GetSetting(New ApplicationSettings.StringSetting("OSTGridWidth_" & columnsToBeDisplayed(i).PropertyName, -1), ApplicationSettings.Location.User)))

                Next

                bSkip = False
                ' The filler column goes after all data columns and takes the spare width.
                SetLastColumn(customTableGridView)
                SortGrid()
                tpCustomTabPage.Refresh()
            Else
                bSkip = False
                SortGrid()
            End If


        End If

    End Sub

    ''' <summary>
    ''' A missing or non-numeric setting makes CInt throw and yields Nothing, so SortGrid skips
    ''' sorting.
    ''' </summary>
    Private Function GetLastSortedColumnIndex() As Int32?
        Try
            Return CInt(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SORTED_COLUMN))
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Only the stored text "1" means descending; any other value, including the "-1" saved with no
    ''' sort, gives ascending.
    ''' </summary>
    Private Function GetLastSortOrder() As ListSortDirection
        Dim result As ListSortDirection = ListSortDirection.Ascending
        Dim sortOrder As String = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SORT_ORDER)
        If sortOrder = "1" Then result = ListSortDirection.Descending
        Return result
    End Function

    ''' <summary>
    ''' Chooses the column type and default width from the field's data type: Text 200, the Status
    ''' image column 40, other SingleLine1000 fields 60, check boxes 40, dates 120. A passed width
    ''' of -1 means no saved width. Header style, borders and the font borrowed from the contacts
    ''' grid are reapplied on every call.
    ''' </summary>
    Friend Sub ShowGridColumn(grid As DataGridView, cf As CustomField, DisplayIndex As Int32, width As Int32)
        If grid Is Nothing OrElse cf Is Nothing Then Exit Sub

        Try
            Dim column As DataGridViewColumn = Nothing
            If cf.DataType = FieldDataType.Text Then

                If width = -1 Then width = 200
                column = New DataGridViewTextBoxColumn
                column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            ElseIf cf.DataType = FieldDataType.SingleLine1000 Then

                ' The Status field is shown as an icon column; FormatActiveRow puts the clock icon
                ' into the current stage's cell.
                If cf.PropertyName = "Status" Then
                    column = New DataGridViewImageColumn
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    CType(column, DataGridViewImageColumn).DefaultCellStyle.NullValue = Nothing
                    CType(column, DataGridViewImageColumn).ValuesAreIcons = True
                    CType(column, DataGridViewImageColumn).ImageLayout = DataGridViewImageCellLayout.Normal

                    If width = -1 Then width = 40
                Else
                    If width = -1 Then width = 60
                    column = New DataGridViewTextBoxColumn
                    column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                End If
            ElseIf cf.DataType = FieldDataType.CheckBox Then
                If width = -1 Then width = 40
                column = New DataGridViewCheckBoxColumn
                column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            ElseIf cf.DataType = FieldDataType.Date OrElse cf.DataType = FieldDataType.DateTime Then

                If width = -1 Then width = 120
                column = New DataGridViewTextBoxColumn
                column.DefaultCellStyle.Format = "d" 'formatting in case user selects window format  g
                column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            End If

            If column IsNot Nothing Then
                column.DataPropertyName = cf.PropertyName
                ' The Status column gets a blank header because it shows only an icon.
                column.HeaderText = If(cf.GridDisplayName <> "Status", cf.DisplayName, "")
                column.DisplayIndex = DisplayIndex
                column.Visible = True
                column.Width = width
            End If
            grid.Columns.Add(column)
            Dim gridFont As Font = GetOtherGridFont()
            grid.CellBorderStyle = DataGridViewCellBorderStyle.None
            grid.BorderStyle = BorderStyle.Fixed3D
            Dim colHeaderStyle As New DataGridViewCellStyle
            colHeaderStyle.BackColor = Color.FromArgb(224, 224, 224)
            grid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
            grid.EnableHeadersVisualStyles = False
            grid.GridColor = Color.Gray
            grid.ColumnHeadersDefaultCellStyle = colHeaderStyle
            If gridFont IsNot Nothing Then grid.Font = gridFont
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Appends an empty column named "Fill" with Fill auto-size, so width left after the data
    ''' columns goes to it. Its FillWeight is 10 unless the existing weights sum above 65525, when
    ''' it gets 65535 minus that sum; a sum of 65530 gives 5, keeping the total at 65535.
    ''' </summary>
    Friend Shared Sub SetLastColumn(grid As DataGridView)
        Dim minimumWidthToConsider As Int32 = 10

        Dim fillWeightSum As Int32
        For Each col As DataGridViewColumn In grid.Columns
            fillWeightSum += CInt(col.FillWeight)

        Next

        If fillWeightSum > 65525 Then
            minimumWidthToConsider = 65535 - fillWeightSum
        End If

        Dim callColIndex As Int32 = -1

        Try
            callColIndex = grid.Columns.Add("Fill", "")
            grid.Columns(callColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            grid.Columns(callColIndex).FillWeight = CSng(minimumWidthToConsider)
            grid.Columns(callColIndex).Resizable = DataGridViewTriState.[NotSet]
        Catch ex As Exception

        End Try


    End Sub
#End Region

#Region "Alerts"

    ''' <summary>
    ''' Fired when the current opportunity's stage changes. It appends a new history entry and
    ''' closes the previously open one, the opportunity's entry without days.
    ''' </summary>
    Private Sub StageMonitor_StageChanged(sender As Object, e As OpportunityStageChangedEventArgs) Handles StageMonitor.StageChanged

        ' The open record is the first one found without Days. If it already belongs to the new
        ' stage, nothing is written.
        Dim activeStageHistory As OSTHistory = Nothing

        Try

            ' No sort criteria are passed, so the open record is simply the first the manager
            ' returns with Days unset.
            For Each history As OSTHistory In OSTHistoryManager.Manager.GetCustomSubEntities(ACTAPPL.ApplicationState.CurrentOpportunity, Nothing)
                If history.Days Is Nothing Then
                    activeStageHistory = history
                    Exit For
                End If
            Next

        Catch ex As Exception

        End Try

        If Not activeStageHistory Is Nothing Then
            If activeStageHistory.StageID = e.Stage.ID.ToString Then Exit Sub
        End If

        ' The previous record is closed only after the new one is saved, so a failed save leaves
        ' the old record open.
        Dim success As Boolean = CreateNewRecord(e.Stage, ACTAPPL.ApplicationState.CurrentOpportunity)

        Try
            If success Then

                If activeStageHistory IsNot Nothing Then
                    Try
                        UpdatePreviousActiveRecord(activeStageHistory)
                    Catch ex As Exception

                    End Try
                End If
                RefreshTabContent()

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The entity is saved once empty, then filled and saved again; each failure is reported in a
    ''' message box. Example: stage number 3 named "Proposal" is stored as "3. Proposal" when
    ''' ShowStageNumber is on (the default), else "Proposal". Returns True only when the second save
    ''' succeeds.
    ''' </summary>
    Private Function CreateNewRecord(stage As Act.Framework.Opportunities.Stage, opp As Act.Framework.Opportunities.Opportunity) As Boolean
        Dim result As Boolean
        Dim customEntity As OSTHistory

        customEntity = OSTHistoryManager.Manager.CreateCustomEntity

        Try
            customEntity.Update()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Try

            customEntity.StageID = stage.ID.ToString
            If ShouldDisplayStageNumber() Then
                customEntity.StageName = String.Format("{0}. {1}", stage.Number, stage.Name)
            Else
                customEntity.StageName = stage.Name
            End If

            ' Process ID and name are copied as text when the record is written, so each record
            ' keeps the values it had then.
            customEntity.ProcessID = stage.Process.ID.ToString
            customEntity.ProcessName = stage.Process.Name

            ' Start time is taken from the local clock when this record is written.
            customEntity.StartDate = Now

            ' Links the record to this opportunity, which is how GetCustomSubEntities and the SQL
            ' join find it later.
            customEntity.SetOpportunities(ACTAPPL.ActFramework.Opportunities.GetOpportunityAsOpportunityList(opp))
            customEntity.Update()
            WarningLabel.Visible = False
            result = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Days counts calendar-day boundaries between start and today, ignoring times: a stage started
    ''' at 23:50 and closed at 00:10 the next day gets 1; one opened and closed on the same day gets
    ''' 0.
    ''' </summary>
    Private Sub UpdatePreviousActiveRecord(activeStageHistory As OSTHistory)
        'Find previous one and set calculated days 
        activeStageHistory.Days = CInt(DateDiff(DateInterval.Day, activeStageHistory.StartDate.Date, Now.Date))

        ' save changes in history
        activeStageHistory.Update()

    End Sub

    ''' <summary>
    ''' Recomputes every record's Days from the start dates alone, saves them all, then makes the
    ''' opportunity match the newest record. Example: starts on day 1, day 4 and day 10 give Days 3
    ''' and 6 to the first two, and the day-10 record stays open with no Days.
    ''' </summary>
    Friend Shared Sub RecalculateDays(historyList As List(Of OSTHistory))
        'use a dictionary with DateTime as key and will sort keys 
        Dim sortedDic As New SortedDictionary(Of DateTime, OSTHistory)
        ' SortedDictionary keeps records ordered by StartDate, so duplicate times must be made
        ' unique before Add.
        For Each history As OSTHistory In historyList

            ' The adjusted StartDate is saved later by the Update loop, so the shift is persisted.
            If sortedDic.ContainsKey(history.StartDate) Then
                history.StartDate = Increment(history.StartDate, sortedDic)
            End If
            sortedDic.Add(history.StartDate, history)

        Next

        Dim sortedDates As List(Of DateTime) = New List(Of DateTime)

        For Each kvp In sortedDic
            sortedDates.Add(kvp.Key)
        Next

        ' get key of last item
        If sortedDates.Count > 0 Then
            ' Despite its name, this is the latest start date, the last key in ascending order.
            Dim firstKey As DateTime = sortedDates(sortedDates.Count - 1)
            Dim lastOStHistory As OSTHistory = sortedDic(firstKey)
            lastOStHistory.Days = Nothing 'since it is current stage

            ' number of days from start date to start date of that of its successor 
            For i = sortedDates.Count - 2 To 0 Step -1

                ' Each step compares a key with the next later one and stores the calendar-day
                ' difference in the earlier record.
                Dim sortedDate As DateTime = sortedDates(i)
                Dim nextSortedDate As DateTime = sortedDates(i + 1)
                Dim days As Integer = CInt(DateDiff(DateInterval.Day, sortedDate.Date, nextSortedDate.Date))
                sortedDic.Item(sortedDate).Days = days
            Next

            ' save every item in SortedDictionary
            For Each rec As OSTHistory In sortedDic.Values
                rec.Update()
            Next

            ' Runs after all saves so the opportunity follows the record that ended up latest.
            ModifyOppIfNecessary(lastOStHistory)

        End If
    End Sub

    ''' <summary>
    ''' Tries offsets of 0 to 1000 seconds and returns the first free one; since the caller only
    ''' calls it for a taken time, offset 0 never succeeds. Example: two records at 10:00:00 make
    ''' the second 10:00:01. If every offset is taken it returns startDate plus 1000 seconds.
    ''' </summary>
    Private Shared Function Increment(startDate As Date, sortedDic As SortedDictionary(Of Date, OSTHistory)) As Date
        Dim result As Date = startDate

        For i = 0 To 1000
            result = startDate.AddSeconds(i)
            If Not sortedDic.ContainsKey(result) Then
                Exit For
            End If
        Next


        Return result

    End Function

    ''' <summary>
    ''' Brings the current opportunity into line with the latest record: its stage is set to the
    ''' record's stage if they differ, and Act!'s own stage start date is set to the record's start
    ''' when that date is set and falls on a different day. One save and a detail view refresh
    ''' follow any change; save failures are ignored.
    ''' </summary>
    Private Shared Sub ModifyOppIfNecessary(lastHistory As OSTHistory)
        If lastHistory IsNot Nothing Then
            Dim opp As Act.Framework.Opportunities.Opportunity = ACTAPPL.ApplicationState.CurrentOpportunity
            Dim save As Boolean = False
            ' Stage IDs are compared as GUID strings, the same form stored in StageID.
            If opp.Stage.ID.ToString <> lastHistory.StageID Then
                opp.Stage = ACTAPPL.ActFramework.StageManager.GetStage(New Guid(lastHistory.StageID))
                save = True
            End If

            If SystemStageStartDateField IsNot Nothing Then


                Try

                    Dim sysStageStartDate As Date = CDate(SystemStageStartDateField.GetValue(opp))

                    ' A year of 1 is the default Date value and is treated as unset; only the day
                    ' part is compared, so a time-of-day difference alone causes no save.
                    If sysStageStartDate.Year <> 1 AndAlso sysStageStartDate.Date <> lastHistory.StartDate.Date Then
                        SystemStageStartDateField.SetValue(opp, lastHistory.StartDate)
                        save = True
                    End If
                Catch ex As Exception
                End Try
            End If

            If save Then
                Try
                    opp.Update()
                    ACTAPPL.RefreshView("Act.UI.OpportunityView.OpportunityDetailView")

                Catch ex As Exception
                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only the exact value "1" turns a flag on. ShowStageNumber and AdminRequired default to on
    ''' when the key is absent; AlwaysColorize defaults to off.
    ''' </summary>
    Friend Shared Function ShouldDisplayStageNumber() As Boolean
        Return iniFile.GetKeyValue("General", "ShowStageNumber", "1") = "1"
    End Function

    Friend Shared Function AdminRequiredToEditDelete() As Boolean
        Return iniFile.GetKeyValue("General", "AdminRequired", "1") = "1"
    End Function
    Friend Shared Function AlwaysColorizeListview() As Boolean
        Return iniFile.GetKeyValue("General", "AlwaysColorize", "0") = "1"
    End Function
    ''' <summary>
    ''' One-shot 500 ms timer that colours the grid held in its Tag once; see
    ''' colorizeMainEntityTimer_tick.
    ''' </summary>
    Private Sub InitMainEntityColorizeTimer(grid As ActFlexGrid)
        Dim timer As New Timer
        timer.Interval = 500
        timer.Enabled = True
        timer.Tag = grid
        AddHandler timer.Tick, AddressOf colorizeMainEntityTimer_tick
    End Sub

    Private Sub InitOppColorizeTimer(grid As ActFlexGrid)
        Dim timer As New Timer
        timer.Interval = 500
        timer.Enabled = True
        timer.Tag = grid
        AddHandler timer.Tick, AddressOf colorizeOppTimer_tick
    End Sub

    ''' <summary>
    ''' Toggles manual colouring of the opportunity list: on colours it with the manual flag set,
    ''' off repaints cells from row 1 with the white NotSet style, and the caption switches
    ''' accordingly.
    ''' </summary>
    Private Sub btnManualColorize_Click(sender As Object, e As EventArgs)
        manualColorizeOn(4) = Not manualColorizeOn(4)
        If manualColorizeOn(4) Then
            ColorizeGrid(oppListviewGrid, True)
            CType(sender, Button).Text = DECOLORIZE
        Else
            DecolorizeGrid(oppListviewGrid)
            CType(sender, Button).Text = COLORIZE
        End If


    End Sub


#Region "Grid AfterRefresh/AfterResize/AfterSort Event Handlers"

    ''' <summary>
    ''' Grid refresh, sort and column resize each recolour the grid, using the manual flag stored
    ''' for the current table type.
    ''' </summary>
    Private Sub AfterDataRefresh(ByVal sender As Object, ByVal e As ListChangedEventArgs)

        Dim tableType As ACTFunctions.TableType = ACTFunctions.GetMainEntityTypeFromView(ACTAPPL)
        ColorizeGrid(CType(sender, ActFlexGrid), manualColorizeOn(tableType))

    End Sub

    Private Sub AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs)

        Dim tableType As ACTFunctions.TableType = ACTFunctions.GetMainEntityTypeFromView(ACTAPPL)
        ColorizeGrid(CType(sender, ActFlexGrid), manualColorizeOn(tableType))

    End Sub

    Private Sub AfterResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)

        Dim tableType As ACTFunctions.TableType = ACTFunctions.GetMainEntityTypeFromView(ACTAPPL)
        ColorizeGrid(CType(sender, ActFlexGrid), manualColorizeOn(tableType))

    End Sub

#End Region


    ''' <summary>
    ''' One-shot: unhooks and disposes before colouring. The returned status is not used here.
    ''' </summary>
    Private Sub colorizeMainEntityTimer_tick(sender As Object, e As EventArgs)
        RemoveHandler CType(sender, Timer).Tick, AddressOf colorizeMainEntityTimer_tick
        CType(sender, Timer).Dispose()
        Try
            Dim mainEntFlexGrid As ActFlexGrid = CType(sender.tag, ActFlexGrid)
            Dim mainStatus As StageAlertManager.OppAlertStatusEnum = ColorizeGrid(mainEntFlexGrid)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub colorizeOppTimer_tick(ByVal sender As Object, ByVal e As EventArgs)

        RemoveHandler CType(sender, Timer).Tick, AddressOf colorizeOppTimer_tick
        CType(sender, Timer).Dispose()
        ColorizeGrid(CType(sender.Tag, ActFlexGrid))

    End Sub

    ''' <summary>
    ''' Returns the highest alert status found. The opportunity list is coloured only when asked
    ''' manually or when AlwaysColorize is on; other grids always are. Act!'s days-in-stage column
    ''' is used when the built-in start date field was found and that column is in the grid;
    ''' otherwise days come from the history table for each row.
    ''' </summary>
    Private Function ColorizeGrid(actGrid As ActFlexGrid, Optional manual As Boolean = False) As StageAlertManager.OppAlertStatusEnum

        Dim tableType As ACTFunctions.TableType = ACTFunctions.GetTableFromView(ACTAPPL.CurrentView)
        ' A missing grid or data source ends early with the enum's default value.
        If actGrid Is Nothing OrElse actGrid.DataSource Is Nothing Then Exit Function

        If tableType = ACTFunctions.TableType.Opportunity AndAlso (Not manual AndAlso Not AlwaysColorizeListview()) Then Exit Function

        'We are looking for the current stage start date
        Dim colIndex As Int32

        If SystemStageStartDateField Is Nothing Then
            Return ColorizeGridBasedOnCustomTable(actGrid)

        Else

            'first look for days in stage field in the grid
            If IsSystemStageStartDateFieldInGrid(colIndex, actGrid) Then
                Return ColorizeGridBasedOnSystemDaysInStageField(actGrid, colIndex)
            Else
                Return ColorizeGridBasedOnCustomTable(actGrid)
            End If
        End If

    End Function

    ''' <summary>
    ''' Looks for the built-in days-in-stage field among the list's field descriptors and returns
    ''' its position through index, which callers use directly as the grid column. index is left
    ''' untouched when the field is absent.
    ''' </summary>
    Private Function IsSystemStageStartDateFieldInGrid(ByRef index As Int32, actGrid As ActFlexGrid) As Boolean
        Dim result As Boolean

        If actGrid IsNot Nothing Then
            Dim oppList As OpportunityList = CType(actGrid.DataSource, OpportunityList)
            If oppList IsNot Nothing Then
                For i = 0 To oppList.FieldDescriptors.Count - 1
                    Dim fd As DBFieldDescriptor = CType(oppList.FieldDescriptors(i), DBFieldDescriptor)
                    If fd.Name = "TBL_OPPORTUNITY.DAYSINSTAGE" Then
                        index = i
                        result = True
                        Exit For
                    End If

                Next
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Applies the white NotSet style to every cell starting at row 1, so row 0 is left as it is.
    ''' </summary>
    Private Sub DecolorizeGrid(actGrid As ActFlexGrid)
        If actGrid Is Nothing Then Exit Sub

        Dim transparent As CellStyle = CType(GetStyle(actGrid, StageAlertManager.OppAlertStatusEnum.NotSet), CellStyle)

        If transparent IsNot Nothing Then
            For idx As Int32 = 0 To actGrid.Cols.Count - 1
                For rowIdx As Int32 = 1 To actGrid.Rows.Count - 1
                    actGrid.SetCellStyle(rowIdx, idx, transparent)
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Colours only the days-in-stage cell of each opportunity row and returns the highest status,
    ''' comparing the enum's numeric values. Rows whose data source is not an Opportunity are
    ''' skipped.
    ''' </summary>
    Private Function ColorizeGridBasedOnSystemDaysInStageField(actGrid As ActFlexGrid, colIndex As Int32) As StageAlertManager.OppAlertStatusEnum
        Dim result As StageAlertManager.OppAlertStatusEnum

        If actGrid IsNot Nothing Then
            Dim oppList As OpportunityList = CType(actGrid.DataSource, OpportunityList)
            For rowIdx = 0 To actGrid.Rows.Count - 1
                Dim row As C1.Win.C1FlexGrid.Row = actGrid.Rows(rowIdx)
                If row.DataSource IsNot Nothing AndAlso TypeOf row.DataSource Is Opportunity Then
                    Dim days As Int32 = -1
                    Dim strDays As String = CStr(row(colIndex))
                    ' The cell text is checked for a number before converting; a blank or
                    ' non-numeric cell keeps -1 days.
                    If strDays <> String.Empty AndAlso IsNumeric(strDays) Then days = CInt(row(colIndex))
                    Dim oppStatus = ColorizeRow(actGrid, CType(row.DataSource, Opportunity).Stage.ID.ToString, days, rowIdx, colIndex)
                    If oppStatus > result Then result = oppStatus
                End If
            Next
        End If

        Return result

    End Function

    ''' <summary>
    ''' For each opportunity row, fetches its history newest first, counts calendar days from the
    ''' newest start to today and colours the whole row. Rows without history are painted with the
    ''' NotSet style. Each row costs its own history query.
    ''' </summary>
    Private Function ColorizeGridBasedOnCustomTable(actGrid As ActFlexGrid) As StageAlertManager.OppAlertStatusEnum
        Dim result As StageAlertManager.OppAlertStatusEnum

        If actGrid IsNot Nothing Then
            Dim oppList As OpportunityList = CType(actGrid.DataSource, OpportunityList)
            If oppList IsNot Nothing Then
                Dim sortField(0) As SortCriteria
                sortField(0) = New SortCriteria(OSTHistoryManager.GetFieldDescriptor(OSTHistoryManager.StageStartDateField), ListSortDirection.Descending)
                Dim daysField As DBFieldDescriptor = OSTHistoryManager.GetFieldDescriptor(OSTHistoryManager.DaysField)
                For rowIdx = 0 To actGrid.Rows.Count - 1
                    Dim row As C1.Win.C1FlexGrid.Row = actGrid.Rows(rowIdx)
                    If row.DataSource IsNot Nothing AndAlso TypeOf row.DataSource Is Opportunity Then
                        Dim opp As Opportunity = CType(row.DataSource, Opportunity)
                        Dim historyList As CustomEntityList(Of OSTHistory) = OSTHistoryManager.Manager.GetCustomSubEntities(opp, sortField)
                        If historyList.Count > 0 Then
                            ' Item 0 is the newest record because of the descending sort criteria
                            ' above.
                            Dim startDate As Date = CDate(OSTHistoryManager.GetFieldValue(OSTHistoryManager.StageStartDateField, historyList(0)))
                            ' Counted in calendar days, the same way UpdatePreviousActiveRecord
                            ' counts them.
                            Dim days As Int32 = CInt(DateDiff(DateInterval.Day, startDate.Date, Now.Date))
                            Dim oppStatus = ColorizeRow(actGrid, opp.Stage.ID.ToString, days, rowIdx)
                            If oppStatus > result Then result = oppStatus
                        Else
                            ColorizeRow(actGrid, Nothing, 0, rowIdx)
                        End If

                    End If

                Next rowIdx

            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' A missing stage ID gives NotSet without asking the alert manager. With colIndex left at -1
    ''' every column of the row is styled; otherwise only that cell.
    ''' </summary>
    Private Function ColorizeRow(actGrid As ActFlexGrid, stageId As String, daysPassed As Int32, rowIndex As Int32, Optional colIndex As Int32 = -1) As StageAlertManager.OppAlertStatusEnum
        Dim result As StageAlertManager.OppAlertStatusEnum = StageAlertManager.OppAlertStatusEnum.NotSet

        If actGrid IsNot Nothing Then
            If stageId <> String.Empty Then result = AlertManager.GetOppAlertStatus(stageId, daysPassed)
            Dim cellStyle As CellStyle = CType(GetStyle(actGrid, result), CellStyle)
            If cellStyle IsNot Nothing Then
                If colIndex > -1 Then
                    actGrid.SetCellStyle(rowIndex, colIndex, cellStyle)
                Else
                    For cIdx = 0 To actGrid.Cols.Count - 1
                        actGrid.SetCellStyle(rowIndex, cIdx, cellStyle)
                    Next
                End If

            End If

        End If

        Return result

    End Function

    ''' <summary>
    ''' Named grid styles are created on first use under the status name, such as "High", and reused
    ''' afterwards; colours are set only at creation.
    ''' </summary>
    Private Function GetStyle(actGrid As ActFlexGrid, status As StageAlertManager.OppAlertStatusEnum) As Object
        Dim style As CellStyle = Nothing
        If actGrid IsNot Nothing Then
            style = actGrid.Styles(status.ToString)
            If style Is Nothing Then
                style = actGrid.Styles.Add(status.ToString)
                Select Case status
                    Case StageAlertManager.OppAlertStatusEnum.NotSet
                        style.BackColor = Color.White
                        style.ForeColor = Color.Black

                    Case StageAlertManager.OppAlertStatusEnum.OK
                        style.BackColor = Color.Green
                        style.ForeColor = Color.White

                    Case StageAlertManager.OppAlertStatusEnum.Medium
                        style.BackColor = Color.Orange
                        style.ForeColor = Color.White

                    Case StageAlertManager.OppAlertStatusEnum.High
                        style.BackColor = Color.Red
                        style.ForeColor = Color.White
                End Select

            End If
        End If
        Return style
    End Function

    ''' <summary>
    ''' When the current contact, company or group changes, the beacon on the tab holding that
    ''' view's opportunity grid shows the worst status among its opportunities. Nothing happens when
    ''' no grid was cached for the table type.
    ''' </summary>
    Private Sub CurrentRecord_Changed(ByVal sender As Object, e As EventArgs)

        Dim tableType As ACTFunctions.TableType = ACTFunctions.GetTableFromView(ACTAPPL)

        If tabGrids(tableType) IsNot Nothing Then
            Dim status = GetHighestAlertStatus(ACTFunctions.GetCurrentRecord(ACTAPPL))
            SetTabPageBeacon(CType(tabGrids(tableType).Parent.Parent, TabPage), status)
        End If
    End Sub

    ''' <summary>
    ''' Collects opportunities for a contact, company or group and returns the highest status across
    ''' those with an open history record. Other record types, or opportunities without an open
    ''' record, leave NotSet.
    ''' </summary>
    Private Function GetHighestAlertStatus(record As Object) As StageAlertManager.OppAlertStatusEnum
        Dim result As StageAlertManager.OppAlertStatusEnum = StageAlertManager.OppAlertStatusEnum.NotSet
        Dim oppList As OpportunityList = Nothing

        If TypeOf record Is Act.Framework.Contacts.Contact Then
            oppList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByContact(record.ID, Nothing, Nothing)
        ElseIf TypeOf record Is Act.Framework.Companies.Company Then
            oppList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByCompany(record.ID, Nothing, Nothing)
        ElseIf TypeOf record Is Act.Framework.Groups.Group Then
            ' A group's opportunities are those of all its contacts.
            Dim cl As Act.Framework.Contacts.ContactList = CType(record, Act.Framework.Groups.Group).GetContacts(Nothing)
            oppList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByContacts(cl, Nothing, Nothing)
        End If

        If oppList IsNot Nothing Then
            If oppList.Count > 0 Then
                For Each opp As Act.Framework.Opportunities.Opportunity In oppList
                    Dim stageId As String = opp.Stage.ID.ToString
                    Dim startDate As Date? = GetStartDateFromSQL(opp.ID)
                    If startDate.HasValue Then
                        ' Example: an open record started 12 calendar days ago gives daysPassed
                        ' 12, checked against that stage's thresholds.
                        Dim daysPassed As Int32 = CInt(DateDiff(DateInterval.Day, startDate.Value.Date, Now.Date))
                        Dim alertStatus = AlertManager.GetOppAlertStatus(stageId, daysPassed)
                        If alertStatus > result Then result = alertStatus
                    End If
                Next
            End If
        End If

        Return result

    End Function

    Private Function GetStartDateFromSQL(id As Guid) As Date?
        'due to Act! oddities, ActFramework does not provide the actual stage start date: our only resort is to retrieve it via SQL code

        Dim result As Date? = Nothing
        ' Reads the start date of the opportunity's open history record, the one with no Days,
        ' directly from the database. Only the first row is read; no row, a NULL value or any
        ' error returns Nothing. Reader and connection are closed in Finally.
        Dim cmd As New SqlCommand
        Dim dr As SqlDataReader = Nothing
        Try
            Dim ACTLibraryConnection As New ACTConnection
            cmd.Connection = ACTLibraryConnection.StartSession(ACTAPPL)

            cmd.CommandText = "SELECT CUST_StageStartDate_080838528 FROM CUST_EXPO_OSTHIST H" _
                 & " INNER JOIN CUST_OPPORTUNITY_EXPO_OSTHIST HOPP ON HOPP.EXPO_OSTHISTID=H.EXPO_OSTHISTID " _
                & " WHERE HOPP.OPPORTUNITYID = @OpportunityId AND H.CUST_Days_082655455 IS NULL"
            ' The opportunity's Guid is passed as a parameter rather than spliced into the SQL
            ' text.
            cmd.Parameters.AddWithValue("@OpportunityId", id)

            dr = cmd.ExecuteReader()
            If dr.HasRows Then

                While dr.Read

                    ' A NULL value cannot be cast to Date? here, so it throws and the catch leaves
                    ' the result Nothing.
                    result = CType(dr(0), Date?)
                    Exit While

                End While

            End If

        Catch ex As Exception

        Finally
            If dr IsNot Nothing Then dr.Close()
            If cmd.Connection IsNot Nothing Then cmd.Connection.Close()
        End Try

        Return result

    End Function


#End Region

    ''' <summary>
    ''' Borrows the font of the contacts tab grid in the opportunity detail view so the history grid
    ''' matches; Nothing before oppView is set, which leaves the grid font unchanged.
    ''' </summary>
    Private Function GetOtherGridFont() As Font
        If oppView IsNot Nothing Then
            Dim grid As Object = oppView.ContactsTab.TheGrid
            Return CType(grid.font, Font)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Image keys match the alert enum names used as ImageKey; resource names are built from the
    ''' assembly's simple name as in ACTAPP_AfterLogon. Both icons are loaded at 16 by 16.
    ''' </summary>
    Private Sub InitializeImageLists()
        AlertBeaconImageList.Images.Add("OK", New Bitmap(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & ".green.gif")))
        AlertBeaconImageList.Images.Add("Medium", New Bitmap(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & ".yellow1.gif")))
        AlertBeaconImageList.Images.Add("High", New Bitmap(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & ".red1.gif")))
        ClockIcon = New Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & ".clock.ico"), 16, 16)
        IconImageList.Images.Add(New Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & ".Icon.ico"), 16, 16))
        IconImageList.ImageSize = New Size(16, 16)
    End Sub

    ''' <summary>
    ''' Chooses an unused log name for today in the add-on's data folder. Example: with no log from
    ''' today it returns Log_&lt;today&gt;.txt; if that file exists, suffix 1 is free and it returns
    ''' Log_&lt;today&gt;1.txt; if Log_&lt;today&gt;1.txt also exists it returns
    ''' Log_&lt;today&gt;2.txt.
    ''' </summary>
    Private Function GetTraceLogName() As String
        Dim traceLogName As String = Nothing

        Dim di As System.IO.DirectoryInfo = New IO.DirectoryInfo(ThisAddon.DataFolder)
        Dim todayStr As String = Format(Now, "yyyyMMdd")

        Dim filenames As New List(Of String)
        For Each fi In di.GetFiles("Log_*.txt")
            ' Only names longer than twelve characters are checked, and the eight characters after
            ' "Log_" are compared with today's yyyyMMdd text.
            If fi.Name.Length > 12 Then
                Dim dateUnit As String = fi.Name.Substring(4, 8)
                If dateUnit = todayStr Then
                    filenames.Add(fi.Name.Replace("Log_", "").Replace(".txt", ""))
                End If
            End If
        Next

        If filenames.Count = 0 Then
            traceLogName = String.Format("Log_{0}.txt", todayStr)
        Else
            Dim suffix As Int32 = 1
            ' If all 1000 suffixes are taken, no name is assigned and Nothing is returned.
            For i = 1 To 1000
                Dim possibleName As String = String.Format("{0}{1}", todayStr, suffix)
                If Not filenames.Contains(possibleName) Then
                    traceLogName = String.Format("Log_{0}.txt", possibleName)
                    Exit For
                End If
                suffix += 1
            Next
        End If

        Return traceLogName

    End Function

End Class
