' Relays MonitorDLL.Monitor's shared field change, exit and entry events to its own subscribers,
' writing each one to the plugin's trace log first. Either constructor subscribes the instance to
' the three Monitor events; the named one also logs the connecting application. RefreshScan asks
' Monitor to scan the current layout again.
Imports Act.UI

Public Class TriggerMonitor
    Public Event ExitEvent(ByVal ac As MonitorDLL.ACTFieldControl)
    Public Event ChangeEvent(ByVal ac As MonitorDLL.ACTFieldControl)
    Public Event EntryEvent(ByVal ac As MonitorDLL.ACTFieldControl)

    Public Sub New()
        RemoveHandler MonitorDLL.Monitor.ChangeEvent, AddressOf ChangeEv
        RemoveHandler MonitorDLL.Monitor.ExitEvent, AddressOf ExitEv
        RemoveHandler MonitorDLL.Monitor.EntryEvent, AddressOf EntryEv

        AddHandler MonitorDLL.Monitor.ChangeEvent, AddressOf ChangeEv
        AddHandler MonitorDLL.Monitor.ExitEvent, AddressOf ExitEv
        AddHandler MonitorDLL.Monitor.EntryEvent, AddressOf EntryEv

    End Sub

    ''' <summary>
    ''' Subscribes the same way as the parameterless constructor, then records which application
    ''' connected. Plugin.Log must already exist, so this relies on OnLoad having run.
    ''' </summary>
    Public Sub New(ByVal AppName As String)
        RemoveHandler MonitorDLL.Monitor.ChangeEvent, AddressOf ChangeEv
        RemoveHandler MonitorDLL.Monitor.ExitEvent, AddressOf ExitEv
        RemoveHandler MonitorDLL.Monitor.EntryEvent, AddressOf EntryEv

        AddHandler MonitorDLL.Monitor.ChangeEvent, AddressOf ChangeEv
        AddHandler MonitorDLL.Monitor.ExitEvent, AddressOf ExitEv
        AddHandler MonitorDLL.Monitor.EntryEvent, AddressOf EntryEv

        Plugin.Log.Write("Connection Detected: " + AppName)

    End Sub

    Private Sub ExitEv(ByVal ac As MonitorDLL.ACTFieldControl)
        ' Logging is wrapped so that a failing or missing log never blocks the event from reaching
        ' subscribers.
        Try
            Plugin.Log.Write("Exit Event Detected: " & ac.Name)

        Catch
        End Try
        RaiseEvent ExitEvent(ac)
    End Sub

    Private Sub ChangeEv(ByVal ac As MonitorDLL.ACTFieldControl)
        Try
            Plugin.Log.Write("Change Event Detected: " & ac.Name)
        Catch
        End Try

        RaiseEvent ChangeEvent(ac)
    End Sub

    Private Sub EntryEv(ByVal ac As MonitorDLL.ACTFieldControl)
        Try
            Plugin.Log.Write("Enter Event Detected: " & ac.Name)
        Catch
        End Try

        RaiseEvent EntryEvent(ac)
    End Sub

    Public Sub RefreshScan()
        MonitorDLL.Monitor.Scan()
    End Sub
End Class
