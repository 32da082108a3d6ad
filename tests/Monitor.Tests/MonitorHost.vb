' The launcher that every monitor test shares, started once with the monitors' tracing switched on:
' a monitor reads the switch and opens its trace log when the host loads it, and keeps it open.
Imports Microsoft.Win32

<CollectionDefinition("Monitor")>
Public Class MonitorCollection
    Implements ICollectionFixture(Of MonitorHost)
End Class

Public Class MonitorHost
    Inherits HostFixture

    Public Const MonitorKey As String = "Software\Fenmelix\Fenmelix Monitor\Application"
    Public Shared ReadOnly Log004 As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Fenmelix", "MonitorTrace.log")
    Public Shared ReadOnly Log138 As String = IO.Path.Combine(Application.StartupPath, "Plugins", "Fenmelix", "MonitorTrace.log")

    Shared Sub New()
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Log004))
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Log138))
        Using key = Registry.CurrentUser.CreateSubKey(MonitorKey)
            key.SetValue("TracingOn", 1)
        End Using
    End Sub

    Public Sub New()
        Using key = Registry.CurrentUser.CreateSubKey(MonitorKey)
            key.DeleteValue("TracingOn", False)
        End Using
        ' Focus moves need a shown window.
        App.Show()
        Pump(300)
    End Sub

    ''' <summary>Logs off and on again (as the launcher's user unless given); an action may run in between.</summary>
    Public Sub LogOnAgain(Optional ByVal afterLogoff As Action = Nothing, Optional ByVal user As String = "Chris Huffman", Optional ByVal password As String = "")
        App.LogOff()
        afterLogoff?.Invoke()
        App.LogOn(IO.Path.Combine(Folder, "ActDemo.pad"), user, password)
        Pump(300)
    End Sub
End Class
