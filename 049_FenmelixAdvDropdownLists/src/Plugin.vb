Imports Act.UI

''' <summary>
''' The add-on's entry point: after logon it loads the lists of the database (or of the master
''' database named in the sync options) and, each time a contact, company or group detail view is
''' shown, adds the drop-down buttons of the fields that have a list. Tools menu: the lists setup
''' and the sync options.
''' </summary>
Friend Class Plugin
    Implements IPlugin

    Public Shared ACTAPPL As ActApplication
    Public Shared ThisAddon As New ThisAddon("Advanced Dropdown Lists", "ADL", 21)
    Public Const cAppName As String = "Advanced Dropdown Lists"
    Public Shared cAppPath As String = ThisAddon.DataFolder
    Public Shared ErrorLog As clsTraceLog
    Public Shared ContactListsManager, CompanyListsManager, GroupListsManager As clsListManager
    Public Shared StaticListsManager As clsStaticListManager
    Public Shared cv As Fenmelix.ActUI.ContactDetailsView
    Public Shared cyv As Fenmelix.ActUI.CompanyDetailsView
    Public Shared gv As Fenmelix.UI.clsGroupView
    ''' <summary>The current database's name: the value name of its master database in the registry.</summary>
    Public Shared sActualDBName As String
    Public Shared sContactListFile, sCompanyListFile, sGroupListFile, sStaticListFile As String

    Private Const MenuUrn As String = "act-ui://com.act/application/menu/tools/AdvancedDropdownLists"

    Public Sub OnLoad(ByVal ACTAPP As ActApplication) Implements IPlugin.OnLoad
        ACTAPPL = ACTAPP
        AddHandler ACTAPP.AfterLogon, AddressOf AfterLogon
        AddHandler ACTAPP.ViewLoaded, AddressOf ViewLoaded
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub

    Private Sub AfterLogon(ByVal sender As Object, ByVal e As EventArgs)
        IO.Directory.CreateDirectory(cAppPath)
        ErrorLog = New clsTraceLog(ACTAPPL, IO.Path.Combine(cAppPath, "ErrorLog.txt"), True)
        ThisAddon.IsCurrentlyRegistered = ThisAddon.RegistrationInfo.Registered
        ThisAddon.IsCurrentlyAuthorized = ThisAddon.RegistrationInfo.IsCurrentlyAuthorized(0, "")
        LoadAllLists()
        Dim tools = ACTAPPL.Explorer.CommandBarCollection("Connected Menus").ControlCollection("act-ui://com.act/application/menu/tools")
        tools.AddSubItem(New Act.UI.Core.CommandBarButton("Advanced Dropdown Lists...", "Advanced Dropdown Lists...", Nothing, MenuUrn, Nothing))
        tools.AddSubItem(New Act.UI.Core.CommandBarButton("Advanced Dropdown Lists Sync Options...", "Sync Options...", Nothing, MenuUrn & "/sync", Nothing))
        ACTAPPL.RegisterCommand(MenuUrn, Sub(urn) ShowSetup())
        ACTAPPL.RegisterCommand(MenuUrn & "/sync", Sub(urn) If New frmSyncOptions().ShowDialog() = DialogResult.OK Then LoadAllLists())
    End Sub

    ''' <summary>The list files of the master database when one is set in the sync options, else of this one.</summary>
    Public Shared Sub LoadAllLists()
        sActualDBName = IO.Path.GetFileNameWithoutExtension(ACTAPPL.PADFileToOpen)
        If modStart.Key IsNot Nothing Then modStart.Key.Close()
        modStart.Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(ThisAddon.RegistryKey & "\Application")
        Dim db = CStr(modStart.Key.GetValue(sActualDBName, ""))
        If db = "" Then db = sActualDBName
        sContactListFile = IO.Path.Combine(cAppPath, db & ".Contact.xml")
        sCompanyListFile = IO.Path.Combine(cAppPath, db & ".Company.xml")
        sGroupListFile = IO.Path.Combine(cAppPath, db & ".Group.xml")
        sStaticListFile = IO.Path.Combine(cAppPath, db & ".StaticLists.xml")
        ContactListsManager = LoadSaveSettings.LoadLists(sContactListFile)
        CompanyListsManager = LoadSaveSettings.LoadLists(sCompanyListFile)
        GroupListsManager = LoadSaveSettings.LoadLists(sGroupListFile)
        StaticListsManager = LoadSaveSettings.LoadStaticLists(sStaticListFile)
    End Sub

    Private Shared Sub ShowSetup()
        Using f As New frmSetup()
            f.ShowDialog()
        End Using
    End Sub

    Private Sub ViewLoaded(ByVal sender As Object, ByVal e As ViewEventArgs)
        If TypeOf ACTAPPL.CurrentView Is IContactDetailView Then
            modContactTreatList.DisplayContactDDList()
        ElseIf TypeOf ACTAPPL.CurrentView Is ICompanyDetailView Then
            modCompanyTreatList.DisplayCompanyDDList()
        ElseIf TypeOf ACTAPPL.CurrentView Is IGroupDetailView Then
            modGroupTreatList.DisplayGroupDDList()
        End If
    End Sub
End Class
