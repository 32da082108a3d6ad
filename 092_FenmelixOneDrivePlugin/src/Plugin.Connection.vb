Imports System.IO
Imports Microsoft.Win32
Imports Fenmelix.ACTExpo.ACTFunctions

Partial Module Plugin
    Public ACTAPPL As Act.UI.ActApplication
    Public clientID As String = "YOUR_CLIENT_ID"
    Public clientSecret As String = "YOUR_CLIENT_SECRET"
    Private _currentClient As Client.Client

    ''' <summary>The OneDrive service: the setting HKCU\Software\Fenmelix\OneDriveServerURL.</summary>
    Public ReadOnly Property ServerURL As String
        Get
            Return CStr(Registry.GetValue("HKEY_CURRENT_USER\Software\Fenmelix", "OneDriveServerURL", ""))
        End Get
    End Property

    ''' <summary>Where the sign-in page sends the browser back with its code.</summary>
    Public ReadOnly Property callBackUrl As String
        Get
            Return ServerURL & "/oauth20_desktop.srf"
        End Get
    End Property

    ''' <summary>The files API; SkyDriveURL is what follows it before an item's id.</summary>
    Public ReadOnly Property MeURL As String
        Get
            Return ServerURL & "/v5.0"
        End Get
    End Property

    Public Const SkyDriveURL As String = ""

    ''' <summary>
    ''' The signed-in client, made from the tokens saved under the add-on's registry key; without
    ''' them the sign-in window asks for them first. Nothing when sign-in is cancelled.
    ''' </summary>
    Public ReadOnly Property CurrentClient As Client.Client
        Get
            If _currentClient Is Nothing Then
                Dim status As AuthorizationStatus
                Dim key = Registry.CurrentUser.CreateSubKey(thisAddon.RegistryKey)
                If CStr(key.GetValue("AccessToken")) <> String.Empty OrElse New AccessAccountHandlerBP().AuthorizeOnline(status) Then
                    _currentClient = New Client.Client(clientID, clientSecret, callBackUrl, CStr(key.GetValue("AccessToken")), CStr(key.GetValue("RefreshToken")))
                End If
            End If
            Return _currentClient
        End Get
    End Property

    ''' <summary>The item of that id; Nothing without a client or when the service has none.</summary>
    Public Function GetRemoteFile(ByVal id As String) As Model.File
        If CurrentClient Is Nothing Then Return Nothing
        Return CurrentClient.GetFile(If(String.IsNullOrEmpty(id), Model.Folder.Root, id))
    End Function

    ''' <summary>The item named fileName in the folder of that id.</summary>
    Public Function GetRemoteFile(ByVal folderID As String, ByVal fileName As String) As Model.File
        If CurrentClient Is Nothing Then Return Nothing
        Return CurrentClient.GetContents(If(String.IsNullOrEmpty(folderID), Model.Folder.Root, folderID)).FirstOrDefault(Function(f) f.Name = fileName)
    End Function

    ''' <summary>
    ''' Reads the database's settings file ("&lt;database&gt;.ini" in the data folder): the default upload
    ''' folder's id, and that folder (the root when none is set) from the service when the user has
    ''' signed in (no sign-in is asked here).
    ''' </summary>
    Public Sub Initialize_DefaultUploadFolder()
        iniSettings = New Fenmelix.ACTExpo.Files.OldIniFile(Path.Combine(thisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH), String.Format("{0}.ini", GetCoreDatabaseName(ACTAPPL))))
        DefaultUploadFolderID = iniSettings.GetKeyValue("OneDrive", "DefaultUploadFolder")
        DefaultUploadFolder = Nothing
        Dim signedIn = CStr(Registry.CurrentUser.CreateSubKey(thisAddon.RegistryKey).GetValue("AccessToken")) <> String.Empty
        If signedIn Then DefaultUploadFolder = GetRemoteFile(DefaultUploadFolderID)
    End Sub

    ''' <summary>The contact the host shows.</summary>
    Public ReadOnly Property CurrentContact As CurrentContact
        Get
            _currentContact = New CurrentContact(ACTAPPL.ApplicationState.CurrentContact)
            Return _currentContact
        End Get
    End Property

    ''' <summary>The window the add-on's windows open over: the host's.</summary>
    Public ReadOnly Property ActiveOwner As IWin32Window
        Get
            Return ACTAPPL
        End Get
    End Property
End Module
