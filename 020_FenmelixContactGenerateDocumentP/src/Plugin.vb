' Ties the plugin to the ACT! session. OnLoad subscribes to logon and logoff, and each logon
' subscribes to view-loaded and layout-loaded events. Both of those events call LaunchIt, so every
' newly shown view is scanned and its lists filled. Any exception from LaunchIt is ignored.
Imports Act.Framework
Imports Act.UI

Public Class Plugin
    Implements IPlugin

    Private ACTAPP As ActApplication

    Public Sub OnLoad(ByVal App As ActApplication) Implements IPlugin.OnLoad
        Try
            ACTAPP = App
            ' Subscribing is only a reference store, and the view hooks are added later, after
            ' logon.
            AddHandler ACTAPP.AfterLogon, AddressOf ACTAPP_AfterLogon
            AddHandler ACTAPP.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff

        Catch ex As Exception
            'In case of error, nothing so it will not "pop up" when ACT! relaods before adding the plugin. Value added when the plugin loads.
        End Try

    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad

    End Sub

    Public Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As System.EventArgs)
        ' Removing before adding keeps repeated logons from subscribing the same handlers twice.
        RemoveHandler ACTAPP.ViewLoaded, AddressOf AfterViewLoad
        RemoveHandler ACTAPP.ApplicationState.LayoutLoaded, AddressOf OnLayoutLoaded
        AddHandler ACTAPP.ViewLoaded, AddressOf AfterViewLoad
        AddHandler ACTAPP.ApplicationState.LayoutLoaded, AddressOf OnLayoutLoaded
    End Sub

    ''' <summary>
    ''' A reloaded layout creates new controls, so they are scanned again; errors are ignored so
    ''' that ACT! keeps running.
    ''' </summary>
    Public Sub OnLayoutLoaded(ByVal e As Act.UI.LayoutDesigner.LayoutFileInfo)
        Try
            LaunchIt(ACTAPP)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub AfterViewLoad(ByVal Sender As Object, ByVal e As ViewEventArgs)
        Try
            LaunchIt(ACTAPP)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub ACTAPP_BeforeDatabaseLock(ByVal obj As Object, ByVal LockInfo As Act.Framework.Database.DatabaseLockInformation)
    End Sub

    Public Sub ACTAPP_BeforeLogoff(ByVal Sender As Object, ByVal e As System.EventArgs)

    End Sub

End Class
