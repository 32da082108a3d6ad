Imports Act.UI
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Files

''' <summary>
''' The add-on's entry point: after logon its command (menu item and toolbar button of the
''' contact, company and group views) opens the main window on the current record type.
''' </summary>
Friend Class Plugin
    Implements IPlugin

    Public Shared ACTAPPL As ActApplication
    Public Shared ThisAddon As New FenmelixAddon("Advanced Do Not Call Lookup", 0, FenmelixAddon.ActVersion.AllActVersions, "", 21)
    Public Shared AddonCommandInterface As ACTExpo.Command
    Friend Shared Log As New TraceLog(ThisAddon, "Trace.log", False)
    Friend Shared AppSettingsLocation As ApplicationSettings.Location = ApplicationSettings.Location.CurrentUser
    ''' <summary>Joins the list files in a setting.</summary>
    Public Const SEPARATOR As String = ";"
    ''' <summary>The first line of a list file that is not sorted (no date) holds this mark.</summary>
    Public Const UNSORTED As String = "-Unsorted"

    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
        ACTAPPL = actApp
        AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
        ThisAddon.Registration = New ACTExpo.Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte(15) {}, New Byte(7) {}, False)
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub

    Private Sub ACTAPP_AfterLogon(ByVal sender As Object, ByVal e As EventArgs)
        ThisAddon.Registration.InitializationAfterLogon()
        Log.TracingOn = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TRACING_ON)
        Dim asm = Reflection.Assembly.GetExecutingAssembly()
        AddonCommandInterface = New ACTExpo.Command(ACTAPPL, ThisAddon, New Icon(asm.GetManifestResourceStream("Fenmelix.AdvDoNotCallLookup.Icon.ico")), AddressOf ShowInterface)
        ' The menu item in the views of the record types it checks; Integrate picks the toolbars.
        For Each view In {ACTFunctions.ViewType.ContactDetails, ACTFunctions.ViewType.ContactList, ACTFunctions.ViewType.CompanyDetails,
                          ACTFunctions.ViewType.CompanyList, ACTFunctions.ViewType.GroupDetails, ACTFunctions.ViewType.GroupList}
            AddonCommandInterface.ShouldShowMenuItem(view) = True
        Next
        AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
    End Sub

    Private Sub ACTAPP_ViewLoaded(ByVal sender As Object, ByVal e As ViewEventArgs)
        AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(ACTAPPL))
    End Sub

    Public Sub ShowInterface(ByVal txt As String)
        If Not ThisAddon.Registration.HasUserClearedAccess Then Exit Sub
        Using f As New frmMain()
            f.ShowDialog()
        End Using
    End Sub
End Class
