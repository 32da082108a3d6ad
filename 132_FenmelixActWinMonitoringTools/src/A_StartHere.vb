' Hooks the host's logon cycle to run a shared trace log and a window monitor. Loading only stores
' the host and waits for logon. Each logon creates the log if none exists and starts a fresh
' monitor, whose reported windows are written to the log. Logoff closes and clears the log so the
' next logon reopens it.
Imports Act.UI
Imports Fenmelix.AlleVo

Public Class Plugin
    Implements Act.UI.IPlugin

    Friend Shared WithEvents ACTAPPL As ActApplication
    Friend Shared ThisAddon As New Fenmelix.AlleVo.FenmelixAddon("Fenmelix Windows Monitor", 0, AlleVo.FenmelixAddon.ActVersion.v14, "", "")
    ''' <summary>
    ''' This is the machine-wide common application data folder, not a per-user folder; the log goes
    ''' in its Fenmelix subfolder.
    ''' </summary>
    Friend Shared UserApplicationFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)
    Friend Shared bTracingOn As Boolean
    Friend Shared Log As Fenmelix.ACTExpo.Files.TraceLog

    WithEvents OpenWindowMonitor As OpenWindowsMonitor
    Dim bRefreshOnceToSolveBugInACTWhenWritingToTheFirstOpenContactWithFieldSetValue As Boolean = True

    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
        ACTAPPL = actApp

        AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon

    End Sub

    Public Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As System.EventArgs)
        If Log Is Nothing Then
            ' The per-user tracing flag is read only when the log is built.
            Log = New ACTExpo.Files.TraceLog(ACTAPPL, ThisAddon, "WinMonitoringTrace.log", UserApplicationFolder & "\" & "Fenmelix" & "\", ThisAddon.ApplicationSettings.GetSetting(AppSettings.TRACING_ON, ACTExpo.ApplicationSettings.Location.CurrentUser))
        End If
        ' Removing before adding keeps repeated logons from attaching the logoff handler more than
        ' once.
        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        OpenWindowMonitor = New OpenWindowsMonitor()
    End Sub

    Public Sub ACTAPP_BeforeLogoff(ByVal Sender As Object, ByVal e As System.EventArgs)
        Log.Close()
        Log = Nothing
    End Sub

    ''' <summary>
    ''' Traces each host window that opens, by its kind and type, while tracing is on.
    ''' </summary>
    Private Sub OpenWindowMonitor_WindowOpen(ByVal sender As Object, ByVal e As EventOpenWindowsArgs) Handles OpenWindowMonitor.WindowOpen
        Log.Write("Window opened: " & e.TypeOfForm.ToString() & " (" & e.Form.GetType().ToString() & ")")
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad

    End Sub

    Public Shared Sub SetTracing(ByVal Status As Boolean)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.TRACING_ON, Status, ACTExpo.ApplicationSettings.Location.CurrentUser)
    End Sub

End Class

Friend Module AppSettings
    ''' <summary>
    ''' Stored under the key TracingOn, defaulting to False when unset.
    ''' </summary>
    Public TRACING_ON As New ACTExpo.ApplicationSettings.BooleanSetting("TracingOn", False)
End Module
