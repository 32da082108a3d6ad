' Extends ACT! so that clearing activities or recording history also saves a clearance entry, and
' marks configured date fields read-only. OnLoad stores the application object and defers the rest
' to AfterLogon. After logon the add-on registers its command for chosen views, loads per-database
' INI settings and starts a window monitor. When a Clear Activity, Clear Multiple Activities or
' Record History dialog opens, the monitor's handler reads that dialog's internal controls by name
' and attaches its own handler to the confirm button. That handler builds ClearanceDetails (date,
' history type and related contact, company, group and opportunity IDs), calls WriteToDatabase and
' refreshes the loaded views. Dialog and control references are kept in instance fields between
' the open event and the click, and are reset when the dialog closes or an ActivityEdit window
' opens.
Imports Act.UI
Imports Act.Framework
Imports Fenmelix.ActWinMonitoring
Imports Act.UI.Activities.Views
Imports System.Windows.Forms
Imports Act.UI.Widgets
Imports Act.UI.ActivityViews.Widgets.TimeSelector
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports System.Reflection
Imports Act.Shared
Imports Act.Shared.Collections

''' <summary>
''' Registered with ACT! through IPlugin. The host calls OnLoad once, and the rest of the wiring is
''' done from event handlers.
''' </summary>
Friend Class Plugin
    Implements Act.UI.IPlugin

    ''' <summary>
    ''' Set in OnLoad. LoadSettings, the command setup and every dialog handler read it, so none of
    ''' them can run before OnLoad.
    ''' </summary>
    Public Shared WithEvents ACTAPPL As ActApplication

    '******************Description of the add-on**************************
    Public Shared ThisAddon As New FenmelixAddon("Better Last Activity Date Tracking", 463, FenmelixAddon.ActVersion.v195, "", "")

    ''' <summary>
    ''' Points at "&lt;DATAPATH&gt;\&lt;core database name&gt;.ini". It stays Nothing until
    ''' LoadSettings runs after logon.
    ''' </summary>
    Public Shared iniSettings As Files.OldIniFile
    ''' <summary>
    ''' Parsed from iniSettings. InitializeFieldsToDisable reads its Schemes, so LoadSettings must
    ''' run first.
    ''' </summary>
    Friend Shared CurrentSettings As Settings = Nothing
    Public Shared AddonCommandInterface As Command
    ''' <summary>
    ''' Created after logon. Its WindowOpen event, wired by the Handles clause, is what hooks the
    ''' dialogs.
    ''' </summary>
    Friend WithEvents WinMonitor As OpenWindowsMonitor

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Only stores the application and wires exception catchers and registration. UI work waits for
    ''' AfterLogon because it needs a logged-on database.
    ''' </summary>
    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
        Try
            ACTAPPL = actApp

            AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon

            'Catching unhandled exceptions
            Dim catcher As New ErrorHandler(ThisAddon)
            ' Exceptions from any thread go to the domain handler, and WinForms UI-thread
            ' exceptions go to the second one, so both kinds reach ErrorHandler.
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf catcher.UnhandledException
            AddHandler Application.ThreadException, AddressOf catcher.GlobalExceptionControl

            'License control
            ThisAddon.Registration = New Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte(15) {}, New Byte(7) {}, False)

        Catch exp As Exception
            ' Any failure during loading is shown in a modal dialog instead of propagating to the
            ' host.
            Dim frm As New Forms.FormError(ThisAddon, exp.ToString)
            frm.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the setup in order: registration, then the command, then view flags, handlers, the
    ''' window monitor, settings and read-only fields. The command icon is the embedded resource
    ''' named after the assembly's simple name, so an assembly "Foo, Version=..." loads
    ''' "Foo.Icon.ico".
    ''' </summary>
    Private Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As System.EventArgs)
        ' Here is the place to do all the stuff needs to be done after ACT! logon - mainly register UI
        ThisAddon.Registration.InitializationAfterLogon()

        ' Initilize a command interface
        AddonCommandInterface = New Command(ACTAPPL, ThisAddon, New Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().FullName.Split(","c)(0) & ".Icon.ico")), AddressOf ShowInterface)
        ' Calendar and Gantt views get a menu entry but no toolbar button.
        AddonCommandInterface.ShouldShowMenuItem(ViewType.vtCalendarDay) = True
        AddonCommandInterface.ShouldShowMenuItem(ViewType.vtCalendarWeek) = True
        AddonCommandInterface.ShouldShowMenuItem(ViewType.vtCalendarMonth) = True
        AddonCommandInterface.ShouldShowMenuItem(ViewType.vtGanttChart) = True

        AddonCommandInterface.ShouldShowToolbarButton(ViewType.vtCalendarDay) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.vtCalendarWeek) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.vtCalendarMonth) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.vtGanttChart) = False

        ' Contact, company, group and opportunity lists likewise get only the menu entry.
        AddonCommandInterface.ShouldShowMenuItem(ViewType.vtContactList) = True
        AddonCommandInterface.ShouldShowMenuItem(ViewType.vtCompanyList) = True
        AddonCommandInterface.ShouldShowMenuItem(ViewType.vtGroupList) = True
        AddonCommandInterface.ShouldShowMenuItem(ViewType.vtOpportunitiesList) = True

        AddonCommandInterface.ShouldShowToolbarButton(ViewType.vtContactList) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.vtCompanyList) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.vtGroupList) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.vtOpportunitiesList) = False

        ' These views get no menu entry. Below, of these only the Outlook view gets a toolbar
        ' button.
        AddonCommandInterface.ShouldShowMenuItem(ViewType.vtOutLook) = False
        AddonCommandInterface.ShouldShowMenuItem(ViewType.vtCalendarYear) = False
        AddonCommandInterface.ShouldShowMenuItem(ViewType.vtNotes) = False
        AddonCommandInterface.ShouldShowMenuItem(ViewType.vtTodo) = False
        AddonCommandInterface.ShouldShowMenuItem(ViewType.vtLetters) = False


        AddonCommandInterface.ShouldShowToolbarButton(ViewType.vtOutLook) = True
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.vtCalendarYear) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.vtNotes) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.vtTodo) = False
        AddonCommandInterface.ShouldShowToolbarButton(ViewType.vtLetters) = False

        ' The button and menu item are added per view as each view loads, following the flags set
        ' above.
        AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded

        ' BeforeLogoff and UIClosing undo what this method added.
        AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        AddHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing

        ' From here on, opening a dialog raises WinMonitor_WindowOpen.
        WinMonitor = New OpenWindowsMonitor()

        ' Must come before InitializeFieldsToDisable, which reads CurrentSettings.
        LoadSettings()
        InitializeFieldsToDisable()
    End Sub

    ''' <summary>
    ''' Shared, so other code in the assembly can call it again to reload. A database named "Sales"
    ''' reads "Sales.ini" in the DATAPATH folder.
    ''' </summary>
    Friend Shared Sub LoadSettings()
        iniSettings = New Files.OldIniFile(IO.Path.Combine(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH), GetCoreDatabaseName(ACTAPPL) & ".ini"))
        CurrentSettings = Settings.LoadSettings(iniSettings.Filename)
    End Sub

    ''' <summary>
    ''' Adds the command to whichever view type just loaded. ShouldShowMenuItem and
    ''' ShouldShowToolbarButton decide what actually appears.
    ''' </summary>
    Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, ByVal e As ViewEventArgs)
        ' Get the type of view now and perform UI customization for it
        Dim CurrentView As ViewType = ACTFunctions.GetCurrentViewType(ACTAPPL)

        AddonCommandInterface.AddToolbarButtonAndMenuItem(CurrentView)
    End Sub

    ''' <summary>
    ''' Removes the command from every view at once when the ACT! UI closes.
    ''' </summary>
    Private Sub ACTAPP_UIClosing(ByVal Sender As Object, ByVal e As EventArgs)
        AddonCommandInterface.RemoveToolbarButtonsAndMenuItemFromAllViews()
    End Sub

    ' The plugin is about to unload, perform clean-up here
    Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As System.EventArgs)
        ' AfterLogon stays subscribed and adds these three handlers again on the next logon.
        ' Removing them here keeps them from being attached twice.
        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        RemoveHandler ACTAPPL.UIClosing, AddressOf ACTAPP_UIClosing
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded

        Try
            ' Failures here are ignored so that they cannot block logoff.
            ThisAddon.Registration.ResetUser()
        Catch exp As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Nothing to do here, because cleanup happens in BeforeLogoff and UIClosing.
    ''' </summary>
    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub

    ' This is the function that is executed when the user clicks on the icon
    ' inside ACT!
    Public Sub ShowInterface(ByVal txt As String)
        ' Check that the user has access to the addon functions 
        If ThisAddon.Registration.HasUserClearedAccess() = False Then
            Exit Sub
        End If

        'Check administrator rights
        If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.RESTRICTED_ADMIN) Then
            ' When the RESTRICTED_ADMIN setting is true, only ACT! administrators may open the
            ' main form. Everyone else gets an error box.
            If UserRoles.isAdministrator(ACTAPPL) = False Then
                MessageBox.Show("Only admin users can administrate this add-on!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        ' The main form is shown modally, so the call returns only after it is closed.
        Dim frm As New Fenmelix.BetterLastActivityDateTracking.frmMain
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Dialog "Clear Activities"
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents schForm As Act.UI.ActivityViews.ClearActivityDialog
    ''' <summary>
    ''' Declared WithEvents so that schForm_FormClosed fires for both dialogs. While one is
    ''' non-Nothing, another dialog of the same kind is not hooked.
    ''' </summary>
    Private WithEvents schForm1 As Act.UI.ActivityViews.ClearMultipleActivitiesDialog

    ''' <summary>
    ''' Taken from the hooked clear dialogs, and read later by the click handlers.
    ''' </summary>
    Private curActivity As Act.Framework.Activities.Activity
    Private curActivities() As Act.Framework.Activities.Activity
    ''' <summary>
    ''' Controls of the single Clear Activity dialog. btnClear is also reused for the multiple
    ''' dialog's OK button.
    ''' </summary>
    Private cboHistTypes As ComboBox, btnClear As Button, ultraDate As ActUIUltraCalendarCombo, timeSelected As TimeSlotCombo, rbClear As RadioButton
    Private completedRadioButton As RadioButton

    ''' <summary>
    ''' Controls of the current history dialog. bHistoryWindowDone is set when one is hooked and
    ''' cleared by ActivityEdit.
    ''' </summary>
    Private cboHistoryTypes As ComboBox
    Private datePicker As ActUIUltraCalendarCombo
    Private cboStartTime As ComboBox
    Private bHistoryWindowDone As Boolean


    ''' <summary>
    ''' Filled from the history dialog only when OK is pressed, and cleared on ActivityEdit.
    ''' </summary>
    Private cList As Act.Framework.Contacts.ContactList
    Private cpyList As Act.Framework.Companies.CompanyList
    Private gpList As Act.Framework.Groups.GroupList
    Private oppList As Act.Framework.Opportunities.OpportunityList


    ''' <summary>
    ''' The history dialog last hooked. TreatHistoryWindow reads its lists.
    ''' </summary>
    Private f As Act.UI.History.NuRecordHistoryDialog

    ''' <summary>
    ''' Dispatches on the type of window opened. Only the three dialog types and ActivityEdit are
    ''' acted on; other windows are ignored.
    ''' </summary>
    Private Sub WinMonitor_WindowOpen(ByVal sender As Object, ByVal e As EventOpenWindowsArgs) Handles WinMonitor.WindowOpen

        If e.TypeOfForm = EventOpenWindowsArgs.FormType.Activity Then

            ' Only the first such dialog is hooked until schForm_FormClosed clears schForm.
            If schForm Is Nothing Then
                schForm = CType(e.Form, Act.UI.ActivityViews.ClearActivityDialog)
                ' Reads the dialog's internal "activity" member. If it is Nothing, schForm stays
                ' set with no button hooked until the dialog closes.
                Dim val As Object = OpenWindow.GetPropertyValue(schForm, "activity")
                If val Is Nothing Then Exit Sub

                curActivity = CType(val, Act.Framework.Activities.Activity)


                ' Each lookup has its own Try, so a missing control leaves only that field
                ' Nothing. The click handler checks each one before use.
                Try : btnClear = CType(OpenWindow.GetPropertyValue(schForm, "btnClear"), System.Windows.Forms.Button) : Catch ex As Exception : End Try
                Try : cboHistTypes = CType(OpenWindow.GetPropertyValue(schForm, "cboHistTypes"), ComboBox) : Catch ex As Exception : End Try
                Try : rbClear = CType(OpenWindow.GetPropertyValue(schForm, "rbClear"), RadioButton) : Catch ex As Exception : End Try

                Try : ultraDate = CType(OpenWindow.GetPropertyValue(schForm, "ultraDate"), ActUIUltraCalendarCombo) : Catch ex As Exception : End Try
                Try : timeSelected = CType(OpenWindow.GetPropertyValue(schForm, "tscStartTime"), TimeSlotCombo) : Catch ex As Exception : End Try

                If Not btnClear Is Nothing Then
                    AddHandler btnClear.Click, AddressOf btnClear_Click
                End If
            End If

        ElseIf e.TypeOfForm = EventOpenWindowsArgs.FormType.ClearAppointmentMultiple Then

            ' Same pattern for the multi-clear dialog, whose internal "activities" member is an
            ' array of Activity.
            If schForm1 Is Nothing Then
                schForm1 = CType(e.Form, Act.UI.ActivityViews.ClearMultipleActivitiesDialog)
                Dim val As Object = OpenWindow.GetPropertyValue(schForm1, "activities")
                If val Is Nothing Then Exit Sub

                curActivities = CType(val, Act.Framework.Activities.Activity())

                ' Its OK button is kept in the same btnClear field but gets
                ' btnClearMultiple_Click.
                Try : btnClear = CType(OpenWindow.GetPropertyValue(schForm1, "okButton"), System.Windows.Forms.Button) : Catch ex As Exception : End Try
                Try : completedRadioButton = CType(OpenWindow.GetPropertyValue(schForm1, "completedRadioButton"), RadioButton) : Catch ex As Exception : End Try

                If Not btnClear Is Nothing Then
                    AddHandler btnClear.Click, AddressOf btnClearMultiple_Click
                End If
            End If

        ElseIf e.TypeOfForm = EventOpenWindowsArgs.FormType.History Then
            ' Each history dialog is hooked once. The flag is also reset when an ActivityEdit
            ' window opens; a different history dialog is hooked even while the flag is set.
            If bHistoryWindowDone = False OrElse Not f Is e.Form Then
                ' The controls are found by name inside the dialog's layout. Any that are not
                ' found stay Nothing and are skipped later.
                f = CType(e.Form, Act.UI.History.NuRecordHistoryDialog)
                Dim btnOkButton As System.Windows.Forms.Button
                btnOkButton = CType(SearchLayout.ControlByName("okButton", f), System.Windows.Forms.Button)
                cboHistoryTypes = CType(SearchLayout.ControlByName("typeComboBox", f), System.Windows.Forms.ComboBox)
                datePicker = CType(SearchLayout.ControlByName("datePicker", f), Act.UI.Widgets.ActUIUltraCalendarCombo)
                cboStartTime = CType(SearchLayout.ControlByName("tscStartTime", f), System.Windows.Forms.ComboBox)
                bHistoryWindowDone = True

                If Not btnOkButton Is Nothing Then
                    ' Hooked on MouseDown, which fires before the button's Click, so the entry is
                    ' written before the dialog handles OK. Keyboard activation does not raise
                    ' MouseDown.
                    AddHandler btnOkButton.MouseDown, AddressOf btnHistoryOKButton_MouseDown
                End If
            End If
        ElseIf e.TypeOfForm = EventOpenWindowsArgs.FormType.ActivityEdit Then
            ' The next history dialog is then hooked afresh, and stale control and list references
            ' are dropped.
            bHistoryWindowDone = False
            cboHistoryTypes = Nothing
            datePicker = Nothing
            cboStartTime = Nothing
            cList = Nothing : cpyList = Nothing : gpList = Nothing : oppList = Nothing
        End If


    End Sub


    ''' <summary>
    ''' Errors while writing are swallowed so that the button press still goes through.
    ''' </summary>
    Private Sub btnHistoryOKButton_MouseDown(sender As Object, e As MouseEventArgs)
        Try
            TreatHistoryWindow()
        Catch Exp As Exception
        End Try
        ' Raises the button's Click at once, so the dialog runs its own OK handling after the
        ' entry is written.
        CType(sender, System.Windows.Forms.Button).PerformClick()

    End Sub

    ''' <summary>
    ''' Scans only the public instance fields of the window's runtime type, because GetFields
    ''' without binding flags returns just those. It returns the value of the first exact name
    ''' match, or Nothing if none matches.
    ''' </summary>
    Private Function GetPropertyValue(ByVal window As Control, ByVal propName As String) As Object
        For Each f As FieldInfo In window.GetType.GetFields
            If f.Name = propName Then
                Return f.GetValue(window)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Expects the sender's Tag to hold the button to click afterwards. Unlike the MouseDown
    ''' handler, it does not catch exceptions from TreatHistoryWindow.
    ''' </summary>
    Private Sub btnHistoryOKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        TreatHistoryWindow()

        Dim btn As System.Windows.Forms.Button = CObj(sender).tag
        btn.PerformClick()
    End Sub


    ''' <summary>
    ''' Builds one ClearanceDetails from the history dialog's current state and writes it to the
    ''' database.
    ''' </summary>
    Private Sub TreatHistoryWindow()
        Dim det As New ClearanceDetails()

        ' The record lists are read at click time, so they reflect the records the dialog holds
        ' when OK is pressed.
        cList = CType(Hack.GetFieldValue(f, "contacts"), Act.Framework.Contacts.ContactList)
        cpyList = CType(Hack.GetFieldValue(f, "companies"), Act.Framework.Companies.CompanyList)
        gpList = CType(Hack.GetFieldValue(f, "groups"), Act.Framework.Groups.GroupList)
        oppList = CType(Hack.GetFieldValue(f, "opportunities"), Act.Framework.Opportunities.OpportunityList)

        If Not cboHistoryTypes Is Nothing Then Try : det.HistoryType = CType(cboHistoryTypes.SelectedItem, Act.Framework.Histories.HistoryType) : Catch ex As Exception : End Try
        ' Each list is cast to DataList to enumerate it, and each record's ID is appended.
        If Not cList Is Nothing Then For Each c As Act.Framework.Contacts.Contact In CType(cList, DataList) : det.ContactGuids.Add(c.ID) : Next
        If Not cpyList Is Nothing Then For Each c As Act.Framework.Companies.Company In CType(cpyList, DataList) : det.CompanyGuids.Add(c.ID) : Next
        If Not gpList Is Nothing Then For Each c As Act.Framework.Groups.Group In CType(gpList, DataList) : det.GroupGuids.Add(c.ID) : Next
        If Not oppList Is Nothing Then For Each c As Act.Framework.Opportunities.Opportunity In CType(oppList, DataList) : det.OpportunityGuids.Add(c.ID) : Next

        ' Takes the date part only. The time is added next.
        If Not datePicker Is Nothing Then det.ClearedDate = datePicker.Value.Date
        ' A start time of "2:30 PM" parses to hour 14 and minute 30, giving 14:30 on the picked
        ' day. Unparsable text leaves the time at midnight.
        If Not cboStartTime Is Nothing Then
            Try
                Dim Request As DateTime
                Request = DateTime.Parse(cboStartTime.Text)
                det.ClearedDate = det.ClearedDate.AddHours(Request.Hour)
                det.ClearedDate = det.ClearedDate.AddMinutes(Request.Minute)
            Catch ex As Exception
            End Try
        End If

        ' WriteToDatabase returns False and puts the message to show in str1.
        Dim str1 As String = Nothing
        If det.WriteToDatabase(str1) = False Then
            MessageBox.Show(str1, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Try
                ' Views are refreshed so the change appears. A failed refresh is ignored.
                ACTAPPL.RefreshLoadedViews()
            Catch exp As Exception
                'ignore
            End Try

        End If
    End Sub


    ''' <summary>
    ''' Runs as an extra Click handler on the dialog's clear button. It acts only when the "rbClear"
    ''' option is checked and the current user is authorized.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs)

        If Not ThisAddon.Registration.IsCurrentUserAuthorized() Then
            Exit Sub
        End If

        If Not rbClear Is Nothing AndAlso rbClear.Checked Then
            Dim det As New ClearanceDetails()

            If Not ultraDate Is Nothing Then det.ClearedDate = CDate(ultraDate.Value).Date
            Try
                ' Takes the time from the selector's first child control, so "9:15 AM" adds 09:15.
                ' If parsing fails or timeSelected is Nothing, the date stays at midnight.
                Dim tspan As TimeSpan = System.DateTime.Parse(timeSelected.Controls(0).Text).TimeOfDay
                det.ClearedDate = det.ClearedDate.Add(tspan)
            Catch ex As Exception
            End Try

            If Not cboHistTypes Is Nothing Then Try : det.HistoryType = CType(cboHistTypes.SelectedItem, Act.Framework.Histories.HistoryType) : Catch ex As Exception : End Try
            ' Collects the IDs of the records linked to the activity.
            If Not curActivity Is Nothing Then SetRecordGuids(det, curActivity)

            Dim str As String = Nothing
            If det.WriteToDatabase(str) = False Then
                MessageBox.Show(str, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Try
                    ACTAPPL.RefreshLoadedViews()
                Catch exp As Exception
                    'ignore
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds one entry per selected activity, and does so only when the completed option is
    ''' checked.
    ''' </summary>
    Private Sub btnClearMultiple_Click(ByVal sender As Object, ByVal e As EventArgs)

        If Not ThisAddon.Registration.HasUserClearedAccess() Then
            Exit Sub
        End If

        If Not completedRadioButton Is Nothing AndAlso completedRadioButton.Checked Then

            Dim det As ClearanceDetails

            Dim clearedDetails As New List(Of ClearanceDetails)
            If Not curActivities Is Nothing Then

                For Each c As Act.Framework.Activities.Activity In curActivities
                    det = New ClearanceDetails()
                    ' Each entry gets the activity's own start date plus the current time of day.
                    ' An activity on day D cleared at 16:45 is recorded as D 16:45.
                    Dim tspan As TimeSpan = System.DateTime.Now.TimeOfDay
                    det.ClearedDate = c.StartTime.Date.Add(tspan)
                    det.HistoryType = GetHistoryType(c)
                    SetRecordGuids(det, c)
                    clearedDetails.Add(det)
                Next

            End If


            ' Each entry is written separately. A failure shows its message and the loop goes on,
            ' and views are refreshed once at the end.
            For Each c As ClearanceDetails In clearedDetails
                Dim str As String = Nothing
                If c.WriteToDatabase(str) = False Then MessageBox.Show(str, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Next

            Try
                ACTAPPL.RefreshLoadedViews()
            Catch exp As Exception
                'ignore
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Returns the first history type flagged IsDefault for the activity's type, or Nothing when
    ''' there is none.
    ''' </summary>
    Private Function GetHistoryType(ByVal acty As Act.Framework.Activities.Activity) As Act.Framework.Histories.HistoryType
        Dim ret As Act.Framework.Histories.HistoryType = Nothing
        For Each hType As Act.Framework.Histories.HistoryType In Plugin.ACTAPPL.ActFramework.Histories.GetHistoryTypes(acty.Type, True)
            If hType.IsDefault Then
                ret = hType
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Appends IDs to the existing lists without clearing them. Contacts come from
    ''' ActivityContact.Key, and companies, groups and opportunities from each record's ID.
    ''' </summary>
    Private Sub SetRecordGuids(ByRef details As ClearanceDetails, ByVal acty As Act.Framework.Activities.Activity)
        If Not acty.ActivityContacts Is Nothing Then
            For Each ac As Act.Framework.Activities.ActivityContact In acty.ActivityContacts
                details.ContactGuids.Add(ac.Key)
            Next
        End If

        Dim cpys As Act.Framework.Companies.CompanyList = acty.GetCompanies()
        If Not cpys Is Nothing Then
            For Each c As Act.Framework.Companies.Company In CType(cpys, DataList)
                details.CompanyGuids.Add(c.ID)
            Next
        End If

        Dim grps As Act.Framework.Groups.GroupList = acty.GetGroups()
        If Not grps Is Nothing Then
            For Each c As Act.Framework.Groups.Group In CType(grps, DataList)
                details.GroupGuids.Add(c.ID)
            Next
        End If

        Dim opps As Act.Framework.Opportunities.OpportunityList = acty.GetOpportunities()
        If Not opps Is Nothing Then
            For Each c As Act.Framework.Opportunities.Opportunity In CType(opps, DataList)
                details.OpportunityGuids.Add(c.ID)
            Next
        End If
    End Sub

    Friend Shared FieldsToDisable As Dictionary(Of Integer, List(Of Act.Framework.ComponentModel.DBFieldDescriptor))
    ''' <summary>
    ''' For each active scheme with DisableDateFields set, checks DateFieldList entries 1 to 4. Each
    ''' entry that is present and not already read-only is added with its index cast to TableType,
    ''' so entry 2 goes under TableType value 2.
    ''' </summary>
    Private Sub InitializeFieldsToDisable()
        Dim fieldlist As New ActMonitoring.ReadOnlyFieldList(ACTAPPL)

        For Each kv In CurrentSettings.Schemes
            With kv.Value
                If .IsActive AndAlso .DisableDateFields Then
                    With .DateFieldList
                        For i = 1 To 4
                            If .Item(i) IsNot Nothing AndAlso Not CType(.Item(i), System.ComponentModel.PropertyDescriptor).IsReadOnly Then fieldlist.Add(.Item(i), CType(i, TableType))
                        Next
                    End With
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Closing either clear dialog resets the references to both, so the next Clear Activity or
    ''' Clear Multiple Activities dialog gets hooked again.
    ''' </summary>
    Private Sub schForm_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles schForm.FormClosed, schForm1.FormClosed
        cboHistTypes = Nothing
        btnClear = Nothing
        curActivity = Nothing
        schForm = Nothing
        schForm1 = Nothing
        curActivities = Nothing

    End Sub

End Class
