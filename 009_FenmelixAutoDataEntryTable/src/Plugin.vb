Imports Act.UI
Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's entry point: after logon it loads the schemes of the database (or of the master
''' database named in the sync options) and adds its command (menu and toolbar) to the contact,
''' company, group and opportunity views; a change of a scheme's reference field on the current
''' record fills the scheme's target fields, while the user is registered or in trial.
''' </summary>
Public Class Plugin
    Implements IPlugin

    Public Shared ACTAPPL As ActApplication
    Public Shared ThisAddon As New AlleVo.FenmelixAddon("Automatic Data Entry - Table", 477, "")
    Public Shared AddonCommandInterface As ACTExpo.Command
    Public Shared AppSettingsLocation As ACTExpo.ApplicationSettings.Location
    Public Shared curSchemes As clsSchemes
    Public Shared Log As ACTExpo.Files.TraceLog
    ''' <summary>Joins a scheme's target field names and a row's associated values.</summary>
    Public Const SEPARATOR As Char = "|"c
    ''' <summary>The database whose schemes are used: this one, or its master in the sync options.</summary>
    Public Shared DatabaseNameToBeUsed As String
    ''' <summary>The settings file of that database: DataPath\name.ini.</summary>
    Public Shared DataPathToBeUsed As String
    Private Shared WithEvents Monitor As FieldMonitor

    Public Sub OnLoad(ByVal ACTAPP As ActApplication) Implements IPlugin.OnLoad
        ACTAPPL = ACTAPP
        ThisAddon.Registration = New AlleVo.Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte(15) {}, New Byte(7) {}, False)
        AddHandler ACTAPP.AfterLogon, AddressOf AfterLogon
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub

    Private Sub AfterLogon(ByVal sender As Object, ByVal e As EventArgs)
        ThisAddon.Registration.InitializationAfterLogon()
        Log = New ACTExpo.Files.TraceLog(ACTAPPL, ThisAddon, "Trace.log", False)
        LoadSchemes()
        If AddonCommandInterface Is Nothing Then
            AddonCommandInterface = New ACTExpo.Command(ACTAPPL, ThisAddon, Nothing, AddressOf ShowInterface)
            AddHandler ACTAPPL.ViewLoaded, Sub(s, v) AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(ACTAPPL))
        End If
        For Each view In {ACTFunctions.ViewType.Contact, ACTFunctions.ViewType.Company, ACTFunctions.ViewType.Group, ACTFunctions.ViewType.Opportunity}
            AddonCommandInterface.ShouldShowMenuItem(view) = True
            AddonCommandInterface.ShouldShowToolbarButton(view) = True
        Next
        AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(ACTAPPL))
        If Monitor Is Nothing Then Monitor = New FieldMonitor(ThisAddon.Name)
    End Sub

    ''' <summary>Reads the schemes of the database named for this one in the sync options (else its own).</summary>
    Public Shared Sub LoadSchemes()
        Dim core = ACTFunctions.GetCoreDatabaseName(ACTAPPL)
        Dim key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(ThisAddon.RegistryKey & "\Application")
        DatabaseNameToBeUsed = CStr(key.GetValue(core, ""))
        key.Close()
        If DatabaseNameToBeUsed = "" Then DatabaseNameToBeUsed = core
        DataPathToBeUsed = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH, AppSettingsLocation) & "\" & DatabaseNameToBeUsed & ".ini"
        curSchemes = LoadSaveSettings.LoadSettings(DataPathToBeUsed)
    End Sub

    ''' <summary>The add-on's command: the scheme manager of the current view's table.</summary>
    Public Shared Sub ShowInterface(ByVal text As String)
        If Not ThisAddon.Registration.HasUserClearedAccess Then Return
        Using frm As New frmMain()
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>The first active scheme of the current table whose reference field changed is run on its new value.</summary>
    Private Shared Sub Monitor_ChangeEvent(ByVal ac As ACTFieldControl) Handles Monitor.ChangeEvent
        If curSchemes Is Nothing OrElse Not ThisAddon.Registration.IsCurrentUserAuthorized Then Return
        Dim schemes = curSchemes.GetSchemes(ACTFunctions.GetTableTypeFromView(ACTAPPL))
        If schemes Is Nothing Then Return
        For Each s In schemes
            If s.isActive AndAlso s.ReferenceFieldName = ac.Name Then
                modTreatScheme.TreatScheme(s, ac.Value)
                Exit For
            End If
        Next
    End Sub
End Class
