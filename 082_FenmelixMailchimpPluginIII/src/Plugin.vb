Imports System.IO
Imports System.Reflection
Imports Act.UI
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.MailchimpConnectIII
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Core
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Logic

''' <summary>
''' The add-on's start: after logon the Tools command "Mailchimp Plugin III" (and its toolbar button) of the
''' contact views opens the main window; the names its windows share: the host, the add-on, its data files in the
''' add-on's data folder (Settings.ini of every database: the API keys; one per database, its name .ini:
''' field maps and history types) and the settings the lists and campaigns read, set after logon.
''' </summary>
Public Class Plugin
    Implements IPlugin

    Public Shared ACTAPPL As ActApplication
    Public Shared ThisAddon As New FenmelixAddon("Mailchimp Plugin III", 0, FenmelixAddon.ActVersion.AllActVersions, "", "")
    Friend Shared AddonCommandInterface As Command
    Friend Shared GlobalDataFile As OldIniFile
    Friend Shared ReadOnly Settings As New GeneralSettings

    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
        ACTAPPL = actApp
        AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub

    Private Sub ACTAPP_AfterLogon(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Directory.CreateDirectory(ThisAddon.DataFolder)
            GlobalDataFile = New OldIniFile(Path.Combine(ThisAddon.DataFolder, "Settings.ini"))
            Settings.DatabaseDataFile = New OldIniFile(Path.Combine(ThisAddon.DataFolder, Path.GetFileNameWithoutExtension(ACTAPPL.PADFileToOpen) & ".ini"))
            Settings.ActFramework = ACTAPPL.ActFramework
            ' The keys as the API keys window stored them (their display names, separated by commas).
            Settings.AllApiKeys = GlobalDataFile.GetKeyValue("General", "ApiKeys", "").Split(","c).Where(Function(k) k.Trim() <> "").Select(Function(k) New ApiKeyData(k.Trim())).ToList()
            Settings.CurrentApiKeyData = Settings.AllApiKeys.FirstOrDefault()
            AddonCommandInterface = New Command(ACTAPPL, ThisAddon, New Icon([Assembly].GetExecutingAssembly().GetManifestResourceStream("Fenmelix.MailchimpPluginIII.Icon.ico")), AddressOf ShowInterface)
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

    Private Sub ACTAPP_ViewLoaded(ByVal sender As Object, ByVal e As ViewEventArgs)
        AddonCommandInterface.AddToolbarButtonAndMenuItem(GetCurrentViewType(ACTAPPL))
    End Sub

    Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As EventArgs)
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        AddonCommandInterface.RemoveToolbarButtonsAndMenuItemFromAllViews()
    End Sub

    ''' <summary>The command: the main window.</summary>
    Public Shared Sub ShowInterface(ByVal Text As String)
        Using f As New frmMain()
            f.ShowDialog()
        End Using
    End Sub

    ''' <summary>The key's data when Mailchimp's servers answer for it, else Nothing.</summary>
    Friend Shared Function validateApiKey(ByVal apiKey As String) As ApiKeyData
        Dim health = New PingLogic(New MailChimpOptions(apiKey)).Response()
        Return If(health.apiStatus = HealthStatusResponse.ApiStatusEnum.Valid, New ApiKeyData(apiKey), Nothing)
    End Function

    ''' <summary>Says what couldn't be done, and why (the errors of the call).</summary>
    Friend Shared Sub DisplayError(ByVal errors As List(Of Exception), ByVal message As String, ByVal owner As IWin32Window)
        Dim reasons = If(errors, New List(Of Exception)).Where(Function(x) x IsNot Nothing).Select(Function(x) x.Message)
        MessageBox.Show(owner, String.Join(Environment.NewLine, {message}.Concat(reasons)), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
End Class
