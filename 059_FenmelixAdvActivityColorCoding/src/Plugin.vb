' Adds rule-based coloring to the color picker in Act! activity and activity template editors,
' along with a menu command that opens the settings form. OnLoad stores the application object,
' routes unhandled exceptions to the addon's error handler and builds the registration. All later
' work waits for AfterLogon, which sets up the command, reads the settings, fills the shared color
' map through Initialize and only then starts the window monitor. Whenever an editor window opens,
' WinMonitor_WindowOpen adds a status label, hooks the editor's controls and recolors the picker
' from dicColors according to currentColorCodeType. The instance fields track only the most
' recently opened editor.
Imports Fenmelix.ACTExpo
Imports Act.Shared.Windows.Forms
Imports Act.Framework.Preferences
Imports System.Reflection
Imports System.Drawing


Imports Act.Framework.Activities
Imports Act.UI
Imports Fenmelix.ACTExpo.Files
Imports Act.Framework
Imports System.IO
Imports Fenmelix.ActWinMonitoring
Imports Act.Framework.Users


Friend Class Plugin
    Implements Act.UI.IPlugin

    ''' <summary>
    ''' Assigned in OnLoad; every shared helper below reads it, so none of them works before OnLoad,
    ''' and the framework calls also need a logged-on session.
    ''' </summary>
    Public Shared WithEvents ACTAPPL As ActApplication
    ''' <summary>
    ''' Created in AfterLogon before the view handlers that use it are attached.
    ''' </summary>
    Public Shared AddonCommandInterface As ACTExpo.Command
    ''' <summary>
    ''' Declared WithEvents, so the Handles clause on WinMonitor_WindowOpen attaches as soon as
    ''' AfterLogon assigns it.
    ''' </summary>
    Friend WithEvents WinMonitor As OpenWindowsMonitor

    Public Shared ThisAddon As New ACTExpo.FenmelixAddon("Advanced Activity ColorCoding", 555, FenmelixAddon.ActVersion.AllActVersions, "", "")
    Friend Shared Log As TraceLog = New TraceLog(ThisAddon, "Test.log", True)

    'Variables
    Friend Shared allowManualChanges As Boolean
    ''' <summary>
    ''' Keys are display names (activity type, priority or user, depending on the current mode), not
    ''' the ids stored in the ini; Initialize clears and refills it.
    ''' </summary>
    Friend Shared dicColors As Dictionary(Of String, System.Drawing.Color) = New Dictionary(Of String, System.Drawing.Color)
    Friend Shared ini As OldIniFile
    Friend Shared sDataPath As String
    Friend Shared AppSettingsLocation As ACTExpo.ApplicationSettings.Location
    Friend Shared BASIC_COLORS_TOARGB As String = "|-32640||-128||-8323200||-16711808||-8323073||-16744193||-32576||-32513||-65536||-256||-8323328||" & _
    "-16711872||-16711681||-16744256||-8355648||-65281||-8372160||-32704||-16711936||-16744320||-16760704||-8355585||-8388544||-65408||-8388608||" & _
    "-32768||-16744448||-16744384||-16776961||-16777056||-8388480||-8388353||-12582912||-8372224||-16760832||-16760768||-16777088||-16777152||" & _
    "-12582848||-12582784||-16777216||-8355840||-8355776||-8355712||-12550016||-4144960||-12582848||-1|"
    ''' <summary>
    ''' SetPriorityColorsBackToDefault writes element i to the preference key ending in i, so the
    ''' order of these five values is significant.
    ''' </summary>
    Friend Shared DEFAULT_PRIORITY_COLORS As List(Of Integer) = New List(Of Integer) From {
    -65536,
    -16776961,
    -16777216,
    -6618981,
    -5319173}
    ''' <summary>
    ''' Set only when the restricted-admin setting is on and the user is not an administrator;
    ''' ShowInterface then refuses to open the settings form.
    ''' </summary>
    Friend Shared administrationIsRestricted As Boolean
    ''' <summary>
    ''' Loaded from the ini by Initialize, where 0 skips loading any colors; WinMonitor_WindowOpen
    ''' may also force it to Inactive for the rest of the session.
    ''' </summary>
    Friend Shared currentColorCodeType As frmSettings.ColorCodeTypeEnum

    'VARIABLES
    Dim cp As WindowsColorPicker
    Dim cboType As ComboBox = Nothing
    Dim cboPriority As ComboBox = Nothing
    Dim btnColor As Button
    Dim acty As Activity
    Dim actyTemplate As ActivityTemplate
    ''' <summary>
    ''' Set by a mouse-down on the picker button and consumed by ColorChanged, which lets exactly
    ''' one user-made change through.
    ''' </summary>
    Dim manualChange As Boolean
    Dim pnBottom As Panel = Nothing
    Dim lbNotification As Label = New Label
    ''' <summary>
    ''' Holds the picker color captured when the priority list drops down in a non-priority mode, so
    ''' that ColorChanged can restore it once.
    ''' </summary>
    Dim originalColor As Color? = Nothing


    ''' <summary>
    ''' Stores the application object and defers all menu, settings and color loading to AfterLogon.
    ''' </summary>
    Public Sub OnLoad(actApp As ActApplication) Implements IPlugin.OnLoad
        Try
            ACTAPPL = actApp
            AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon

            ' Sends unhandled exceptions from the AppDomain and the WinForms threads to the
            ' addon's error handler.
            Dim addHandle As New ACTExpo.ErrorHandler(ThisAddon)
            'Attach some general handles to the Application domain
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf addHandle.UnhandledException
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf addHandle.GlobalExceptionControl

            'Registration key and salt: placeholders
            ThisAddon.Registration = New ACTExpo.Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte(15) {}, New Byte(7) {}, False)

        Catch ex As Exception
            ' A failure during loading is shown in an error dialog instead of propagating to the
            ' host.
            Dim frm As New ACTExpo.Forms.FormError(ThisAddon, ex.ToString())
            frm.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' The order of steps matters: registration, then the command, then view handlers, then
    ''' settings and Initialize, and the window monitor last, so that no editor can be hooked before
    ''' the colors are loaded.
    ''' </summary>
    Private Sub ACTAPP_AfterLogon(Sender As Object, e As System.EventArgs)
        'Initialise the specific registration of the addon (licensing)
        ThisAddon.Registration.InitializationAfterLogon()
        'Creates this addon's and attach a handle for events on it
        AddonCommandInterface = New ACTExpo.Command(ACTAPPL, ThisAddon, New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().FullName.Split(New Char() {","c})(0) & ".Icon.ico")), AddressOf ShowInterface)
        'Shows the addon's menu item and add the button on toolbar of view it belongs too
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ActivitiesView) = True
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.SchedulerView) = True
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ActivityView) = True ' ToolBar 
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ScheduleView) = True  'ToolBar 

        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ActivitiesView) = True
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.SchedulerView) = True
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ActivityView) = True ' ToolBar
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ScheduleView) = True ' ToolBar

        ' Resource, calendar and card views get neither a menu item nor a toolbar button.
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ResourceOverview) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ResourceView) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CalendarView) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CardView) = False

        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ResourceOverview) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ResourceView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CalendarView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CardView) = False
        ' The Contacts view gets a toolbar button even though no menu-item setting is made for it
        ' here.
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ContactsView) = True

        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.OptionsView) = True
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ResourceMatrixView) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.LogsView) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.FileLinkView) = False
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.ResourceAssignmentPreference) = True

        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.OptionsView) = True
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ResourceMatrixView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.LogsView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.FileLinkView) = False
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.ResourceAssignmentPreference) = True


        ' Each view load re-adds the button for the current view type, and UIClosing strips it
        ' from all views.
        AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        AddHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing
        AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff

        ' The directory that holds the per-database ini file read by Initialize.
        sDataPath = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH)

        ' The role is checked only when restriction is enabled; otherwise the flag keeps its
        ' previous value, which starts out False.
        If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.RESTRICTED_ADMIN, AppSettingsLocation) Then
            administrationIsRestricted = Not ACTExpo.UserRoles.isAdministrator(ACTAPPL)
        End If

        allowManualChanges = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.ALLOWMANUAL)

        ' Needs sDataPath, which is assigned above.
        Initialize()

        WinMonitor = New OpenWindowsMonitor
    End Sub


    Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, ByVal e As Act.UI.ViewEventArgs)
        AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTExpo.ACTFunctions.GetCurrentViewType(ACTAPPL))
    End Sub

    Private Sub ACTAPP_UIClosing(ByVal Sender As Object, ByVal e As System.EventArgs)
        AddonCommandInterface.RemoveToolbarButtonsAndMenuItemFromAllViews()
    End Sub

    ''' <summary>
    ''' Detaches the per-session handlers so that the next AfterLogon can attach them again without
    ''' duplicates; AfterLogon itself stays attached and runs again on every logon.
    ''' </summary>
    Private Sub ACTAPP_BeforeLogoff(sender As Object, e As EventArgs)
        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        RemoveHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        ThisAddon.Registration.ResetUser()
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
        'No code in here
    End Sub

    ''' <summary>
    ''' Command callback whose text argument is ignored; users without cleared access get no
    ''' response at all.
    ''' </summary>
    Public Sub ShowInterface(ByVal text As String)

        If Not ThisAddon.Registration.HasUserClearedAccess Then Return

        If administrationIsRestricted Then
            MessageBox.Show("Sorry. You need to be an administrator of the database!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        Else
            Dim frmMain As New frmMain
            frmMain.ShowDialog()
        End If

    End Sub


    ''' <summary>
    ''' Reacts to every window the monitor reports, but only activity editors and templates are
    ''' hooked; any other window triggers the cleanup in the Else branch.
    ''' </summary>
    Private Sub WinMonitor_WindowOpen(sender As Object, e As EventOpenWindowsArgs) Handles WinMonitor.WindowOpen

        If e.TypeOfForm = EventOpenWindowsArgs.FormType.ActivityEditor OrElse e.TypeOfForm = EventOpenWindowsArgs.FormType.ActivityTemplate Then

            'Note: For problems with the free version....
            If Not ThisAddon.Registration.IsCurrentUserAuthorized Then
                If Not ThisAddon.Registration.HasUserClearedAccess Then
                    currentColorCodeType = frmSettings.ColorCodeTypeEnum.Inactive
                End If
            End If

            ' Runs before the Inactive return, so the OFF notice still appears in the editor.
            AddNotification(e)

            If currentColorCodeType = frmSettings.ColorCodeTypeEnum.Inactive Then Return

            ' The type combo is hooked only in Type mode, while the priority combo below is always
            ' hooked because its dropdown handler protects the color in the other modes.
            If currentColorCodeType = frmSettings.ColorCodeTypeEnum.Activity_Type Then  'TYPE

                cboType = ACTExpo.SearchLayout.ControlByName("cboType", e.Form)

                If cboType IsNot Nothing Then
                    AddHandler cboType.SelectedIndexChanged, AddressOf activityTypeChanged

                End If
            End If

            cboPriority = ACTExpo.SearchLayout.ControlByName("cboPriority", e.Form)

            If cboPriority IsNot Nothing Then
                AddHandler cboPriority.DropDown, AddressOf cboPriority_Dropdown
                AddHandler cboPriority.SelectedIndexChanged, AddressOf cboPriority_SelectedIndexChanged
            End If

            ' The picker is located by its type name rather than by a control name.
            cp = ACTExpo.SearchLayout.ControlByType("Act.Shared.Windows.Forms.WindowsColorPicker", e.Form)

            If cp IsNot Nothing Then
                AddHandler cp.ColorChanged, AddressOf ColorChanged 'When color is manually changed
                ' The first Button child is taken as the picker's opening button.
                For Each ctr As Control In cp.Controls
                    If TypeOf ctr Is Button Then
                        btnColor = ctr
                        Exit For
                    End If
                Next

                If btnColor IsNot Nothing Then
                    ' When manual changes are not allowed, the button is disabled and no
                    ' mouse-down hook is added, so manualChange never becomes True.
                    btnColor.Enabled = allowManualChanges
                    If allowManualChanges Then AddHandler btnColor.MouseDown, AddressOf ColorMouseDown
                End If
            End If

            ' The form's "activity" field value tells whether the editor holds a template or a
            ' real activity.
            Dim formActivity = Hack.GetFieldValue(e.Form, "activity")

            If formActivity IsNot Nothing Then
                ' Templates are always recolored, but an existing activity is recolored only when
                ' manual changes are off, so with manual changes allowed it keeps its stored color
                ' on opening.
                If TypeOf formActivity Is ActivityTemplate Then
                    actyTemplate = formActivity
                    acty = Nothing
                    SetColorAccordingToSettings()
                ElseIf TypeOf formActivity Is Activity Then
                    acty = formActivity
                    actyTemplate = Nothing
                    If Not allowManualChanges Then SetColorAccordingToSettings()
                End If
            End If
        Else
            ' When any other window opens, the picker handlers are detached so that events from a
            ' previous editor are no longer handled.
            If cp IsNot Nothing Then
                RemoveHandler cp.ColorChanged, AddressOf ColorChanged
                cp = Nothing
            End If
            If btnColor IsNot Nothing Then
                RemoveHandler btnColor.MouseDown, AddressOf ColorMouseDown
                btnColor = Nothing
            End If

            ' Opening the Login window removes the notification label from the last editor's
            ' bottom panel.
            If e.TypeOfForm = EventOpenWindowsArgs.FormType.Login Then
                If pnBottom IsNot Nothing Then
                    pnBottom.Controls.Remove(lbNotification)
                    lbNotification = Nothing
                    pnBottom = Nothing
                End If
            End If
        End If
    End Sub

    Private Sub cboPriority_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Outside Priority mode, remembers the color before a priority is picked, so that ColorChanged
    ''' can undo the color change that follows the selection.
    ''' </summary>
    Private Sub cboPriority_Dropdown(sender As Object, e As EventArgs)

        If cp IsNot Nothing Then
            If currentColorCodeType <> frmSettings.ColorCodeTypeEnum.Inactive Then
                If currentColorCodeType <> frmSettings.ColorCodeTypeEnum.Priority Then
                    originalColor = cp.Color
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Places a colored status label to the right of the cbIsPrivate checkbox. For example, a
    ''' checkbox at Top 5, Left 100 and Width 80 gives a label at Top 7, Left 206.
    ''' </summary>
    Private Sub AddNotification(e As EventOpenWindowsArgs)
        pnBottom = ACTExpo.SearchLayout.ControlByName("pnlBottom", e.Form)

        If pnBottom IsNot Nothing Then

            lbNotification = New Label
            lbNotification.ForeColor = Color.DarkGreen

            Select Case currentColorCodeType
                Case frmSettings.ColorCodeTypeEnum.Inactive
                    lbNotification.Text = "Advanced Coloring is OFF"
                    lbNotification.Font = New Font(lbNotification.Font, FontStyle.Bold)
                    lbNotification.ForeColor = Color.Red
                Case frmSettings.ColorCodeTypeEnum.Activity_Type
                    lbNotification.Text = "Advanced Coloring is ON (by Type)"
                Case frmSettings.ColorCodeTypeEnum.Priority
                    lbNotification.Text = "Advanced Coloring is ON (by Priority)"
                Case frmSettings.ColorCodeTypeEnum.User
                    lbNotification.Text = "Advanced Coloring is ON (by Scheduled for)"
            End Select

            ' If no cbIsPrivate control exists, lf stays 0, so the label sits at Top 2.
            Dim lf As Integer = 0
            Dim lh As Integer

            For Each ctr As Control In pnBottom.Controls
                If ctr.Name = "cbIsPrivate" Then
                    lf = ctr.Top
                    lh = ctr.Left + ctr.Width
                End If
            Next
            lbNotification.Top = lf + 2
            lbNotification.Left = lh + 26
            lbNotification.AutoSize = True
            pnBottom.Controls.Add(lbNotification)

        End If

    End Sub

    ''' <summary>
    ''' Only hooked in Type mode, where a new type selection must recolor the picker.
    ''' </summary>
    Private Sub activityTypeChanged(sender As Object, e As EventArgs)
        SetColorAccordingToSettings()
    End Sub

    Private Sub ColorMouseDown(sender As Object, e As MouseEventArgs)
        'User clicked. (Note: change not complete yet)
        manualChange = True
    End Sub

    ''' <summary>
    ''' Handles three cases: a user change in authorized mode is accepted, a change after a priority
    ''' dropdown is reverted, and any other change is overwritten with the configured color.
    ''' </summary>
    Private Sub ColorChanged(sender As Object)
        'Color changed internally or by user

        If manualChange AndAlso allowManualChanges Then
            'User changed in autorized mode
            manualChange = False
        Else
            'Other situations
            If originalColor.HasValue Then
                'In this situation, They are coming from a drop down
                RemoveHandler cp.ColorChanged, AddressOf ColorChanged
                ' The handler is removed around the restore so that this assignment does not
                ' re-enter ColorChanged.
                cp.Color = originalColor.Value
                ' Cleared so that only the first change after the dropdown is reverted.
                originalColor = Nothing
                AddHandler cp.ColorChanged, AddressOf ColorChanged
            Else
                ' Any change that is not a permitted manual one is replaced by the rule's color,
                ' so such changes cannot stick.
                SetColorAccordingToSettings()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Looks up the name of the current selection in dicColors; a name with no entry leaves the
    ''' picker color unchanged.
    ''' </summary>
    Private Sub SetColorAccordingToSettings()
        If cp IsNot Nothing Then
            If dicColors IsNot Nothing Then
                Select Case currentColorCodeType
                    Case frmSettings.ColorCodeTypeEnum.Activity_Type
                        Dim at As ActivityType = cboType.SelectedItem
                        If dicColors.ContainsKey(at.Name) Then
                            ' Setting cp.Color can lead back here through ColorChanged, and
                            ' skipping equal colors stops that from repeating.
                            If cp.Color <> dicColors(at.Name) Then cp.Color = dicColors(at.Name)
                        End If
                    Case frmSettings.ColorCodeTypeEnum.Priority
                        Dim ap As ActivityPriority = cboPriority.SelectedItem
                        If dicColors.ContainsKey(ap.Name) Then
                            If cp.Color <> dicColors(ap.Name) Then cp.Color = dicColors(ap.Name)
                        End If
                    ' Matches the ScheduledFor value of the activity or template against the user
                    ' display names stored by Initialize.
                    Case frmSettings.ColorCodeTypeEnum.User
                        Dim sUser As String = Nothing
                        If acty IsNot Nothing Then
                            sUser = acty.ScheduledFor
                        ElseIf actyTemplate IsNot Nothing Then
                            sUser = actyTemplate.ScheduledFor
                        End If
                        If dicColors.ContainsKey(sUser) Then
                            If cp.Color <> dicColors(sUser) Then cp.Color = dicColors(sUser)
                        End If
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads &lt;sDataPath&gt;\&lt;core database name&gt;.ini; for example, a core name of Sales
    ''' gives Sales.ini. The ini section is named after the mode's enum name, its keys are ids and
    ''' its values are HTML colors.
    ''' </summary>
    Friend Shared Sub Initialize()
        Dim fi As New IO.FileInfo(System.IO.Path.Combine(sDataPath, String.Format("{0}.ini", ACTExpo.ACTFunctions.GetCoreDatabaseName(Plugin.ACTAPPL))))
        ini = New OldIniFile(fi.FullName)

        dicColors.Clear()
        currentColorCodeType = ini.GetKeyValue("Active", "Active", 0)

        If currentColorCodeType <> 0 Then
            ' For Type and Priority the keys are integer ids, and for User they are Guid strings.
            For Each sTemp As String In ini.GetSectionKeys(currentColorCodeType.ToString)

                If sTemp <> String.Empty Then
                    ' A missing value falls back to "#000000", and FromHtml turns "#FF0000" into
                    ' red.
                    Dim col As Color = ColorTranslator.FromHtml(Plugin.ini.GetKeyValue(currentColorCodeType.ToString, sTemp, "#000000"))

                    Select Case currentColorCodeType
                        Case frmSettings.ColorCodeTypeEnum.Activity_Type
                            Dim at As ActivityType = ACTAPPL.ActFramework.Activities.GetActivityType(CInt(sTemp))
                            ' Add throws if two ids resolve to the same name, whereas the indexer
                            ' used in User mode lets the last one win.
                            If at IsNot Nothing Then dicColors.Add(at.Name, col)
                        Case frmSettings.ColorCodeTypeEnum.Priority
                            Dim ap As ActivityPriority = ACTAPPL.ActFramework.Activities.GetActivityPriority(CInt(sTemp))
                            If ap IsNot Nothing Then dicColors.Add(ap.Name, col)
                        Case frmSettings.ColorCodeTypeEnum.User
                            Dim u As User = ACTAPPL.ActFramework.Users.GetUser(New Guid(sTemp))
                            If u IsNot Nothing Then dicColors(u.DisplayName) = col
                    End Select


                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Linear scan that returns the first user whose display name matches exactly, or Nothing if
    ''' there is none.
    ''' </summary>
    Friend Shared Function GetUserByDisplayName(displayName As String) As Act.Framework.Users.User
        Dim u As Act.Framework.Users.User = Nothing
        For Each usr As Act.Framework.Users.User In ACTAPPL.ActFramework.Users.Users()
            If usr.DisplayName = displayName Then
                u = usr
                Exit For
            End If
        Next

        Return u
    End Function

    ''' <summary>
    ''' Writes DEFAULT_PRIORITY_COLORS(0) through (4) to the keys ending in REBMUN0 through REBMUN4;
    ''' nothing is written when no user preferences are available.
    ''' </summary>
    Friend Shared Sub SetPriorityColorsBackToDefault()
        Dim pref As UserPreferences = ACTAPPL.ActFramework.Preferences.UserPreferences
        If pref IsNot Nothing Then
            For i = 0 To DEFAULT_PRIORITY_COLORS.Count - 1
                pref.SetIntValue($"SCHEDULING/PRIORITYCOLOR/REBMUN{i}", DEFAULT_PRIORITY_COLORS(i))
            Next
        End If
    End Sub

End Class
