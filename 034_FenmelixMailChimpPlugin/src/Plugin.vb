Imports System.IO
Imports System.Reflection
Imports Act.UI
Imports Act.Framework.ComponentModel
Imports Act.Framework.CustomEntities
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.ApplicationSettings
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.MailChimpConnect

''' <summary>
''' The add-on's start: after logon the Tools command "MailChimp Plugin for ACT!" (and its toolbar
''' button) of the contact views opens the main window behind the registration's check; the names its
''' windows share: the host, the add-on, its log, its data files (Settings.ini of every database and
''' one per database in the data folder), the API key, the account's lists, the field maps and the
''' MailChimp custom tables with their managers.
''' </summary>
Public Class Plugin
    Implements IPlugin

    Public Shared WithEvents ACTAPPL As ActApplication
    Public Shared ThisAddon As New FenmelixAddon("MailChimp Plugin for ACT!", 0, FenmelixAddon.ActVersion.AllActVersions, "", "")
    Friend Shared AddonCommandInterface As Command
    Friend Shared TraceLog As Files.TraceLog
    Friend Shared GlobalDataFile As OldIniFile
    Friend Shared DBSpecificDataFile As OldIniFile
    ''' <summary>The account's lists, as the main window last read them from MailChimp.</summary>
    Friend Shared lstMailingLists As New List(Of MailingList)
    Friend Shared AreFieldsHistoryTracking As Boolean
    ''' <summary>The data files as the history-types window (082's) names them.</summary>
    Friend Shared ReadOnly Settings As New DataFiles
    Private Shared ReadOnly API_KEY As New StringSetting("APIKey", "")

    Friend Class DataFiles
        Friend ReadOnly Property DatabaseDataFile As OldIniFile
            Get
                Return DBSpecificDataFile
            End Get
        End Property
    End Class

    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
        Try
            ACTAPPL = actApp
            AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
            ThisAddon.Registration = New Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte(15) {}, New Byte(7) {}, False)
        Catch ex As Exception
            GlobalError.ShowError(ThisAddon, ex)
        End Try
    End Sub

    Private Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As EventArgs)
        Try
            ThisAddon.Registration.InitializationAfterLogon()
            TraceLog = New Files.TraceLog(ACTAPPL, ThisAddon, "Log.txt", ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TRACING_ON))
            InitializeDataFiles()
            AreFieldsHistoryTracking = FieldsHistoryTracking()
            AddonCommandInterface = New Command(ACTAPPL, ThisAddon, New Icon([Assembly].GetExecutingAssembly().GetManifestResourceStream("Fenmelix.MailChimpPlugin.Icon.ico")), AddressOf ShowInterface)
            For Each v In {ViewType.Contact, ViewType.Contacts}
                AddonCommandInterface.ShouldShowMenuItem(v) = True
                AddonCommandInterface.ShouldShowToolbarButton(v) = True
            Next
            AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
            AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
            AddonCommandInterface.AddToolbarButtonAndMenuItem(GetCurrentViewType(ACTAPPL))
        Catch ex As Exception
            GlobalError.ShowError(ThisAddon, ex)
        End Try
    End Sub

    Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, ByVal e As ViewEventArgs)
        AddonCommandInterface.AddToolbarButtonAndMenuItem(GetCurrentViewType(ACTAPPL))
    End Sub

    Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As EventArgs)
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        ThisAddon.Registration.ResetUser()
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub

    ''' <summary>The command: the main window, behind the registration.</summary>
    Public Shared Sub ShowInterface(ByVal Text As String)
        If Not ThisAddon.Registration.HasUserClearedAccess() Then Exit Sub
        Using f As New frmMain()
            f.ShowDialog()
        End Using
    End Sub

    ''' <summary>The account's API key ("&lt;key&gt;-&lt;data center&gt;"), set in the preferences.</summary>
    Friend Shared Property APIKEY As String
        Get
            Return ThisAddon.ApplicationSettings.GetSetting(API_KEY, Location.CurrentUser)
        End Get
        Set(ByVal value As String)
            ThisAddon.ApplicationSettings.SetSetting(API_KEY, value, Location.CurrentUser)
        End Set
    End Property

    ''' <summary>The folder of the data files (the add-on's data folder unless the preferences chose another).</summary>
    Friend Shared Property DataPath As String
        Get
            Return ThisAddon.ApplicationSettings.GetSetting(AppSettings.DATAPATH, Location.CurrentUser)
        End Get
        Set(ByVal value As String)
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.DATAPATH, value, Location.CurrentUser)
            InitializeDataFiles()
        End Set
    End Property

    ''' <summary>Settings.ini of every database and the database's own file (its name, .ini) in the data folder.</summary>
    Friend Shared Sub InitializeDataFiles()
        Directory.CreateDirectory(DataPath)
        GlobalDataFile = New OldIniFile(Path.Combine(DataPath, "Settings.ini"))
        DBSpecificDataFile = New OldIniFile(Path.Combine(DataPath, Path.GetFileNameWithoutExtension(ACTAPPL.PADFileToOpen) & ".ini"))
    End Sub

    ''' <summary>The list's field map from the database's data file: in the list's section each merge tag
    ''' names the contact field (TABLE.COLUMN) it is read from.</summary>
    Friend Shared Sub LoadFieldMap(ByVal list As MailingList)
        list.FieldMap = New Dictionary(Of MailingField, DBFieldDescriptor)
        For Each field In list.GetFields()
            Dim name = If(field Is Nothing, "", DBSpecificDataFile.GetKeyValue(list.ID, field.Tag))
            If name = "" Then Continue For
            Dim d = ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(name)
            If d IsNot Nothing Then list.FieldMap.Add(field, d)
        Next
    End Sub

    Friend Shared ReadOnly Property MCListCustomEntity As CustomEntityDescriptor
        Get
            Return ACTAPPL.ActFramework.CustomEntities.GetCustomEntityDescriptor("EXPO_MCLISTS")
        End Get
    End Property

    Friend Shared ReadOnly Property MCCampaignCustomEntity As CustomEntityDescriptor
        Get
            Return ACTAPPL.ActFramework.CustomEntities.GetCustomEntityDescriptor("EXPO_MCCAMPAIGNS")
        End Get
    End Property

    Friend Shared ReadOnly Property MCResultsCustomEntity As CustomEntityDescriptor
        Get
            Return ACTAPPL.ActFramework.CustomEntities.GetCustomEntityDescriptor("EXPO_MCRESULTS")
        End Get
    End Property

    Friend Shared ReadOnly Property MCListManager As CustomSubEntityManager(Of MCLists)
        Get
            Return If(MCListCustomEntity Is Nothing, Nothing, ACTAPPL.ActFramework.CustomEntities.GetSubEntityManager(Of MCLists)(MCListCustomEntity))
        End Get
    End Property

    Friend Shared ReadOnly Property MCCampaignManager As CustomSubEntityManager(Of MCCampaigns)
        Get
            Return If(MCCampaignCustomEntity Is Nothing, Nothing, ACTAPPL.ActFramework.CustomEntities.GetSubEntityManager(Of MCCampaigns)(MCCampaignCustomEntity))
        End Get
    End Property

    Friend Shared ReadOnly Property MCResultsManager As CustomSubEntityManager(Of MCResults)
        Get
            Return If(MCResultsCustomEntity Is Nothing, Nothing, ACTAPPL.ActFramework.CustomEntities.GetSubEntityManager(Of MCResults)(MCResultsCustomEntity))
        End Get
    End Property

    ''' <summary>Whether the three MailChimp tables exist.</summary>
    Friend Shared Function CustomTableExists() As Boolean
        Return MCListCustomEntity IsNot Nothing AndAlso MCCampaignCustomEntity IsNot Nothing AndAlso MCResultsCustomEntity IsNot Nothing
    End Function

    ''' <summary>Whether a column of the MailChimp tables keeps a history of its changes, as the host's
    ''' system tables say (False when they can't be read).</summary>
    Private Shared Function FieldsHistoryTracking() As Boolean
        Try
            Using cmd As New SqlClient.SqlCommand("SELECT COUNT(*) FROM TBL_SYSCOLUMN INNER JOIN TBL_SYSTABLE ON TBL_SYSTABLE.TABLEID = TBL_SYSCOLUMN.TABLEID WHERE TBL_SYSTABLE.TABLENAME LIKE 'CUST_EXPO_MC%' AND TBL_SYSCOLUMN.ISTRACKED = 'True'", New DirectAccess.ACTConnection().StartSession(ACTAPPL))
                Return CInt(cmd.ExecuteScalar()) > 0
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class

''' <summary>The add-on's log by its plain name, for the windows whose imports also name the log's class TraceLog.</summary>
Friend Module PluginLog
    Friend ReadOnly Property TraceLog As Files.TraceLog
        Get
            Return Plugin.TraceLog
        End Get
    End Property
End Module
