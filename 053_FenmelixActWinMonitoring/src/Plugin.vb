' Plugs into the host application: on load it stores the host in a shared field and subscribes to
' its logon event, then creates an OpenWindowsMonitor after each logon.
Imports Fenmelix.ACTExpo
Imports Act.UI

Public Class Plugin
    Implements Act.UI.IPlugin

    Friend Shared ThisAddon As New ACTExpo.FenmelixAddon("Fenmelix Windows Monitor", 0, FenmelixAddon.ActVersion.Act12, "https://www.addon-vendor.example/windows-monitoring-addon/", String.Empty)
    Friend Shared WithEvents ACTAPPL As ActApplication
    Private WithEvents OpenWindowMonitor As OpenWindowsMonitor

    Sub OnLoad(actApp As ActApplication) Implements IPlugin.OnLoad
        ACTAPPL = actApp
        AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
    End Sub
    Sub ACTAPP_AfterLogon(Sender As Object, e As EventArgs)
        ' Each logon assigns a new monitor, and WithEvents moves event binding from the previous
        ' instance to the new one.
        OpenWindowMonitor = New OpenWindowsMonitor
    End Sub

    Sub ACTAPP_BeforeLogoff(Sender As Object, e As EventArgs)
    End Sub

    Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub
End Class
