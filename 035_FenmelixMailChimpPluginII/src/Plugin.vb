Imports System.IO
Imports System.Reflection
Imports Act.UI
Imports Act.Framework.Contacts
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.MailChimpConnectII

''' <summary>
''' The add-on's start: after logon the Tools command "MailChimp Plugin for Act! II" (and its toolbar
''' button) of the contact views opens the main window behind the registration's check; the names its
''' windows share: the host, the add-on, its log, its data files (MailChimp.ini of every database and
''' one per database in the data folder), the API key, the account's lists, the MailChimp tables'
''' managers, who may use the maintenance and export windows, and the messages they show.
''' </summary>
Public Class Plugin
    Implements IPlugin

    Public Shared WithEvents ACTAPPL As ActApplication
    Public Shared ThisAddon As New FenmelixAddon("MailChimp Plugin for Act! II", 0, FenmelixAddon.ActVersion.AllActVersions, "", "")
    Friend Shared AddonCommandInterface As Command
    Friend Shared TraceLog As Files.TraceLog
    ''' <summary>MailChimp.ini in the data folder: the key of every database, who may use what.</summary>
    Friend Shared GlobalDataFile As OldIniFile
    ''' <summary>The database's own file in the data folder: its key, field maps, history types.</summary>
    Friend Shared DBSpecificDataFile As OldIniFile
    ''' <summary>The account's API key ("&lt;key&gt;-&lt;data center&gt;"): the database's own, else the global one.</summary>
    Friend Shared ApiKey As String = ""
    ''' <summary>The account's lists, as the main window last read them from MailChimp.</summary>
    Friend Shared mailingListsList As List(Of MailingList)
    ''' <summary>Where the data folder's setting was found.</summary>
    Friend Shared AppSettingsLocation As ApplicationSettings.Location
    ''' <summary>The last export's errors, list and contacts, for the error window.</summary>
    Friend Shared logErrors As List(Of Lists.ListError)
    Friend Shared logCurrentList As MailingList
    Friend Shared logContactList As ContactList
    ''' <summary>The data files as the history-types window (082's) names them.</summary>
    Friend Shared ReadOnly Settings As New DataFiles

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
            InitializeDataFiles()
            TraceLog = New Files.TraceLog(ACTAPPL, ThisAddon, "Log.txt", DataPath, ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TRACING_ON))
            AddonCommandInterface = New Command(ACTAPPL, ThisAddon, New Icon([Assembly].GetExecutingAssembly().GetManifestResourceStream("Fenmelix.MailChimpPluginII.Icon.ico")), AddressOf ShowInterface)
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
        AddonCommandInterface.RemoveToolbarButtonsAndMenuItemFromAllViews()
        mailingListsList = Nothing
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

    ''' <summary>The data folder: the add-on's unless the preferences chose another.</summary>
    Friend Shared Property DataPath As String
        Get
            Return ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH, AppSettingsLocation)
        End Get
        Set(ByVal value As String)
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.DATAPATH, value, ApplicationSettings.Location.RecordBased)
        End Set
    End Property

    ''' <summary>MailChimp.ini and the database's own file (its name, .ini) in the data folder, and the API
    ''' key they hold.</summary>
    Friend Shared Sub InitializeDataFiles()
        Directory.CreateDirectory(DataPath)
        GlobalDataFile = New OldIniFile(Path.Combine(DataPath, "MailChimp.ini"))
        DBSpecificDataFile = New OldIniFile(Path.Combine(DataPath, Path.GetFileNameWithoutExtension(ACTAPPL.PADFileToOpen) & ".ini"))
        ApiKey = If(IsApiKeySpecificToDatabase, DBSpecificDataFile.GetKeyValue("General", "ApiKey"), GlobalDataFile.GetKeyValue("General", "ApiKey"))
    End Sub

    ''' <summary>Whether the database's own file holds a key, which then stands before the global one.</summary>
    Friend Shared ReadOnly Property IsApiKeySpecificToDatabase As Boolean
        Get
            Return DBSpecificDataFile.GetKeyValue("General", "ApiKey") <> String.Empty
        End Get
    End Property

    ''' <summary>Whether the user may use the maintenance windows (isAdminAllowed) and the export and
    ''' campaign windows (isExportAllowed): administrators always, others unless the preferences keep
    ''' them for administrators.</summary>
    Friend Shared Sub UserAllowedCheck(ByRef isAdminAllowed As Boolean, ByRef isExportAllowed As Boolean)
        Dim admin = UserRoles.isAdministrator(ACTAPPL)
        isAdminAllowed = admin OrElse GlobalDataFile.GetKeyValue("General", "AdminRequired", "0") <> "1"
        isExportAllowed = admin OrElse GlobalDataFile.GetKeyValue("General", "AdminRequiredExport", "0") <> "1"
    End Sub

    Friend Shared ReadOnly Property MCListManager As MCListEntityManager
        Get
            Try
                Return New MCListEntityManager(ACTAPPL.ActFramework)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Friend Shared ReadOnly Property MCCampaignManager As MCCampaignEntityManager
        Get
            Try
                Return New MCCampaignEntityManager(ACTAPPL.ActFramework)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Friend Shared ReadOnly Property MCResultManager As MCResultEntityManager
        Get
            Try
                Return New MCResultEntityManager(ACTAPPL.ActFramework)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Friend Shared ReadOnly Property MCActivityManager As MCActivityEntityManager
        Get
            Try
                Return New MCActivityEntityManager(ACTAPPL.ActFramework)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>"s" for more than one.</summary>
    Friend Shared Function GetPlural(ByVal count As Integer) As String
        Return If(count > 1, "s", "")
    End Function

    ''' <summary>Writes the message and the errors behind it in the log, and shows the message (with the
    ''' first error's).</summary>
    Friend Shared Sub LogAndDisplayError(ByVal exceptions As List(Of Exception), ByVal message As String)
        TraceLog.Write(message)
        For Each ex In If(exceptions, New List(Of Exception))
            TraceLog.Write(ex.Message)
        Next
        If exceptions IsNot Nothing AndAlso exceptions.Count > 0 Then message &= vbCrLf & exceptions(0).Message
        MessageBox.Show(message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Friend Shared Sub DisplaySuccessMessage(ByVal message As String)
        MessageBox.Show(message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>Shows the failure and opens the log if the user wants its details.</summary>
    Friend Shared Sub DisplayFailureMessageOpenLog(ByVal message As String)
        If MessageBox.Show(message & " Do you want to open the log file?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
            Try
                Process.Start(TraceLog.FileName)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>Shows the failure and the last export's errors if the user wants them.</summary>
    Friend Shared Sub DisplayFailureMessageOpenErrorWindow(ByVal message As String)
        If MessageBox.Show(message & " Do you want to see more details?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then OpenErrorWindow()
    End Sub

    ''' <summary>The last export's errors, contact by contact.</summary>
    Friend Shared Sub OpenErrorWindow()
        Using f As New frmErrors(logErrors, logCurrentList, logContactList)
            f.ShowDialog()
        End Using
    End Sub

    ''' <summary>The contacts found, as the lookup kind asks: alone, within the current lookup, or added to it.</summary>
    Friend Shared Function GetFinalContactList(ByVal found As ContactList, ByVal lookupType As frmSelectLookup.LookupType) As ContactList
        If found Is Nothing Then Return Nothing
        Dim current = ACTAPPL.ApplicationState.CurrentContactList.Keys
        Select Case lookupType
            Case frmSelectLookup.LookupType.Narrow
                Return ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, found.Keys.Where(Function(id) current.Contains(id)).ToArray())
            Case frmSelectLookup.LookupType.Add
                Return ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, current.Union(found.Keys).ToArray())
        End Select
        Return found
    End Function

    ''' <summary>Makes the contacts the current lookup, in the contact list; False (said so) when there are none.</summary>
    Friend Shared Function DisplayContactList(ByVal contacts As ContactList) As Boolean
        If contacts Is Nothing OrElse contacts.Count = 0 Then
            MessageBox.Show("There is no contact to display!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return False
        End If
        ACTAPPL.ApplicationState.SetCurrentContactList(contacts, ACTAPPL.ActFramework.Lookups.LookupContacts(contacts))
        ACTAPPL.UIContactManager.ShowListView()
        Return True
    End Function

    ''' <summary>Adds the grid's column of a field (bound to its property) at its place, with the width
    ''' kept (-1: the type's own).</summary>
    Friend Shared Sub ShowGridColumn(ByVal grid As DataGridView, ByVal cf As CustomDatabase.CustomField, ByVal displayIndex As Integer, ByVal width As Integer)
        Dim column As DataGridViewColumn
        Select Case cf.DataType
            Case Act.Framework.Database.FieldDataType.YesNo
                column = New DataGridViewCheckBoxColumn()
                If width = -1 Then width = 40
            Case Act.Framework.Database.FieldDataType.Number
                column = New DataGridViewTextBoxColumn()
                If width = -1 Then width = 60
            Case Act.Framework.Database.FieldDataType.DateOnly, Act.Framework.Database.FieldDataType.DateTime, Act.Framework.Database.FieldDataType.DateAndTime
                column = New DataGridViewTextBoxColumn()
                column.DefaultCellStyle.Format = "d"
                If width = -1 Then width = 120
            Case Else
                column = New DataGridViewTextBoxColumn()
                If width = -1 Then width = 200
        End Select
        column.DataPropertyName = cf.PropertyName
        column.HeaderText = cf.DisplayName
        column.Width = width
        grid.Columns.Add(column)
        column.DisplayIndex = displayIndex
    End Sub

    ''' <summary>An empty last column filling the grid's width.</summary>
    Friend Shared Sub SetLastColumn(ByVal grid As DataGridView)
        Dim i = grid.Columns.Add("Fill", "")
        grid.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub
End Class
