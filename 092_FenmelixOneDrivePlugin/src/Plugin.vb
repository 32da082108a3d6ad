' Module-wide state shared by the partial Plugin module: the add-on instance, the INI settings
' used by the load and options code, the default upload folder and its ID, and fixed parameter
' names and values.
Imports Fenmelix.OneDrivePlugin.Exceptions
Imports Act.UI
Imports Fenmelix.OneDrivePlugin.Model
Imports System.IO
Imports Fenmelix.ACTExpo
Imports Fenmelix.ActAppUI
Imports Act.Framework
Imports Act.Shared
Imports Act.Shared.Collections
Imports System.Web


Partial Module Plugin
    Private username As String
    Private prefix As String
    Private callbackType As String = "callback"
    Public thisAddon As FenmelixAddon
    Public Const paramName_TrackingCode As String = "TrackingCode"
    Public Const paramName_TimeinSecond As String = "TimeinSecond"
    Public Const paramName_TrackingCode_value As String = "YOUR_TRACKING_CODE"
    Public Const paramName_TimeinSecond_value As String = "120"
    Public iniSettings As Files.OldIniFile
    Const AppName = "OneDrivePlugin"
    Private _currentContact As CurrentContact
    Private _lstRemoteFolders As List(Of Model.File)
    ''' <summary>
    ''' The folder the loaded files go to (its Path), so it must be set before the load handler
    ''' runs.
    ''' </summary>
    Public DefaultUploadFolder As Model.File
    ''' <summary>
    ''' frmMain's OK handler sets this to the same ID it writes to the INI key
    ''' OneDrive/DefaultUploadFolder.
    ''' </summary>
    Public DefaultUploadFolderID As String
    Public AppSettingsLocation As String

End Module
