' Test helper: starts the launcher once per test class, as ActHost.exe does, on the stand-in
' database beside the part assemblies that the test project references, and closes the window after.
Imports ActHost
Imports Act.UI

Public Class HostFixture
    Implements IDisposable

    Public Shared ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly Host As Launcher
    ''' <summary>The context the launcher gave its window thread (this one).</summary>
    Private Shared WindowThread As Threading.SynchronizationContext

    Public Sub New()
        Me.New(Nothing)
    End Sub

    Private Sub New(ByVal version As String)
        Host = Launcher.Start(Folder, IO.Path.Combine(Folder, "ActDemo.pad"), "Chris Huffman", "", version)
        WindowThread = Threading.SynchronizationContext.Current
        ' While a test runs, the thread's context is the test runner's: it runs what is posted to it
        ' (a background worker's end) on a thread of its own, and waits for it after the test. A
        ' window that a test makes puts Windows Forms' context in its place, as before the launcher
        ' kept its own; OnWindowThread runs steps on the launcher's.
        WindowsFormsSynchronizationContext.AutoInstall = True
    End Sub

    ''' <summary>Runs the steps (windows, web-service calls made while they wait) as on the
    ''' launcher's window thread: with the context the launcher gave it, which Windows Forms leaves
    ''' in place, as ActHost.exe runs them.</summary>
    Public Shared Sub OnWindowThread(ByVal steps As Action)
        Dim previous = Threading.SynchronizationContext.Current, install = WindowsFormsSynchronizationContext.AutoInstall
        Threading.SynchronizationContext.SetSynchronizationContext(WindowThread)
        WindowsFormsSynchronizationContext.AutoInstall = False
        Try
            steps()
        Finally
            WindowsFormsSynchronizationContext.AutoInstall = install
            Threading.SynchronizationContext.SetSynchronizationContext(previous)
        End Try
    End Sub

    ''' <summary>Logs the host on again as the user, with no password that the add-ons saved for a
    ''' database (their logon windows ask it again).</summary>
    Public Shared Sub LogOnAs(ByVal app As ActApplication, ByVal user As String, ByVal password As String)
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Fenmelix\DBs", False)
        app.LogOff() : app.LogOn(IO.Path.Combine(Folder, "ActDemo.pad"), user, password)
    End Sub

    ''' <summary>The launcher started on a host of that version (a fixture has one public constructor).</summary>
    Public Shared Function OnVersion(ByVal version As String) As HostFixture
        Return New HostFixture(version)
    End Function

    Public ReadOnly Property App As ActApplication
        Get
            Return Host.App
        End Get
    End Property

    ''' <summary>The placed layout control of a type, by its full name.</summary>
    Public Function LayoutControl(ByVal typeName As String) As Control
        Return Host.LayoutControls.Single(Function(c) c.GetType().FullName = typeName)
    End Function

    ''' <summary>The started plug-in of a type, by its full name.</summary>
    Public Function Plugin(ByVal typeName As String) As IPlugin
        Return Host.Plugins.Single(Function(p) p.GetType().FullName = typeName)
    End Function

    ''' <summary>A placed control type hosted on the layout designer stand-in.</summary>
    Public Function Designer(ByVal typeName As String) As LayoutDesigner
        Return New LayoutDesigner(LayoutControl(typeName).GetType())
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Host.App.Close()
        Host.App.Dispose()
    End Sub
End Class
