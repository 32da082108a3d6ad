' Plugs the add-on into the ACT host and keeps its state in shared fields that other classes can
' read. On load it stores the host application, routes unhandled exceptions to an error handler
' and creates the registration object. After each logon it builds the command, chooses the views
' that get a menu item and toolbar button, and subscribes to view and logoff events. Running the
' command checks access, reloads the default locations and shows the main form as a modal dialog.
Imports Act.UI
Imports Fenmelix.ACTExpo

Friend Class Plugin
	Implements IPlugin

	''' <summary>
	''' Set in onLoad and read by every later handler, so nothing that uses it may run before
	''' onLoad.
	''' </summary>
	Friend Shared ACTAPPL As Act.UI.ActApplication
	Friend Shared AddonCommandInterface As Command

	''' <summary>
	''' Shared initializers run in textual order, so this must come before cAppName, EXCEL_REGKEY
	''' and LAST_SETTINGSFILE, which are built from it.
	''' </summary>
	Friend Shared ThisAddon As New FenmelixAddon("ACT! Calendar To Excel", 888, FenmelixAddon.ActVersion.ActVersion2005 Or FenmelixAddon.ActVersion.MultiUser, Nothing, "http://www.vendor.example/products/2005/act_calendar_excel.asp")
	Friend Shared cAppName As String = ThisAddon.Name

	Friend Shared DataFile As Files.OldIniFile
	Friend Shared ErrorLog As Files.TraceLog
	Friend Shared AppSettingsLocation As ApplicationSettings.Location

	Friend Shared TemplateLocation As String
	Friend Shared DocumentLocation As String
	Friend Shared SettingsLocation As String
	Friend Shared curSettings As clsSettings

	Friend Shared actyMgr As New clsActivitiesManager
	''' <summary>
	''' This is the path VB's SaveSetting writes under. With this name it becomes "Software\VB and
	''' VBA Program Settings\ACT! Calendar To Excel\Settings".
	''' </summary>
	Friend Shared EXCEL_REGKEY As String = "Software\VB and VBA Program Settings\" & ThisAddon.Name & "\Settings"
	Friend Shared LAST_SETTINGSFILE As String = ThisAddon.DataFolder & "\Last.CAL"

	Public Sub onLoad(ByVal actApp As Act.UI.ActApplication) Implements Act.UI.IPlugin.OnLoad
		Try
			ACTAPPL = actApp
			' All work that needs a logged-on user waits for this event.
			AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon

			'Control errores
			Dim errorHandler As New Fenmelix.ACTExpo.ErrorHandler(ThisAddon)
			' Process-wide hooks, so unhandled exceptions and UI-thread exceptions both reach the
			' same handler.
			AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf errorHandler.UnhandledException
			AddHandler Application.ThreadException, AddressOf errorHandler.GlobalExceptionControl

			' This must exist before AfterLogon fires, because that handler calls into it. If an
			' earlier step throws, it is never assigned.
			ThisAddon.Registration = New Fenmelix.ACTExpo.Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte(15) {}, New Byte(7) {}, False)
		Catch ex As Exception
			GlobalError.ShowError(ThisAddon, ex)
		End Try
	End Sub

	Private Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As EventArgs)
		ThisAddon.Registration.InitializationAfterLogon()

		' GET ADDON COMMAND INTERFACE
		AddonCommandInterface = New Command(ACTAPPL, ThisAddon, New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Reflection.Assembly.GetExecutingAssembly.FullName.Split(",")(0) & ".Icon.ico")), AddressOf ShowInterface)
		' True for the company, contact, opportunity, product, history and task list views. The
		' toolbar flags below match each menu flag.
		AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CDTC_COMPANY_VIEW) = True
		AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CDTC_GROUP_VIEW) = False
		AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CDTC_CONTACT_VIEW) = True
		AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CDTC_LEAD_VIEW) = False

		AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CDTC_COMPANY_VIEW) = True
		AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CDTC_GROUP_VIEW) = False
		AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CDTC_CONTACT_VIEW) = True
		AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CDTC_LEAD_VIEW) = False

		AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CDTC_OPPORTUNITY_VIEW) = True
		AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CDTC_OPPORTUNITY_CONTACT_PRODUCT_VIEW) = False
		AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CDTC_PRODUCT_VIEW) = True
		AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CDTC_ATTENDEE_VIEW) = False

		AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CDTC_OPPORTUNITY_VIEW) = True
		AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CDTC_OPPORTUNITY_CONTACT_PRODUCT_VIEW) = False
		AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CDTC_PRODUCT_VIEW) = True
		AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CDTC_ATTENDEE_VIEW) = False

		AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CDTC_HISTORY_VIEW) = True
		AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CDTC_NOTE_VIEW) = False
		AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CDTC_DOCUMENT_VIEW) = False
		AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CDTC_CALENDAR_VIEW) = False
		AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.CDTC_TASK_LIST_VIEW) = True

		AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CDTC_HISTORY_VIEW) = True
		AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CDTC_NOTE_VIEW) = False
		AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CDTC_DOCUMENT_VIEW) = False
		AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CDTC_CALENDAR_VIEW) = False
		AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.CDTC_TASK_LIST_VIEW) = True

		' These handlers are added on every logon and removed before logoff, so they never stack
		' up across sessions.
		AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
		AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff

		ErrorLog = New Files.TraceLog(ThisAddon, "Error.log", True)
	End Sub

	Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, ByVal e As Act.UI.ViewEventArgs)
		' Adds the toolbar button and menu item for the view now showing. The flags set after
		' logon decide whether each one appears.
		AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(ACTAPPL))
	End Sub

	Public Sub onUnLoad() Implements Act.UI.IPlugin.OnUnLoad
	End Sub

	Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As EventArgs)
		' Detaching here stops the next AfterLogon from adding the same handlers a second time.
		RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
		RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded

		ThisAddon.Registration.ResetUser()
	End Sub

	Friend Sub ShowInterface(ByVal Text As String)
		' Without cleared access it returns silently and shows no form.
		If ThisAddon.Registration.HasUserClearedAccess = False Then
			Return
		End If

		' Locations are read again on each open, so setting changes made since the last open take
		' effect.
		Call InitializeDefaultLocations()

		' Using disposes the form once the modal dialog closes.
		Using pane As New frmMain(ACTFunctions.GetCurrentViewType(ACTAPPL))
			pane.ShowDialog()
		End Using
	End Sub

	Friend Shared Sub InitializeDefaultLocations()
		' All three paths are read with the same lookup, and each call passes AppSettingsLocation.
		TemplateLocation = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_LOCATION, AppSettingsLocation)
		DocumentLocation = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DOCUMENT_LOCATION, AppSettingsLocation)
		SettingsLocation = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.SETTINGS_LOCATION, AppSettingsLocation)
	End Sub

End Class
