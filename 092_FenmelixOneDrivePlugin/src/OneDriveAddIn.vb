' Sets up the add-on in two stages. OnLoad stores the host, builds the add-on and its
' registration, and hooks logon and view loading. After logon, the two commands are built and the
' default upload folder is read. Each view loaded later gets both commands added, so views loaded
' before logon get none.
Imports Act.UI
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions

''' <summary>
''' Starts the add-on in the host: its descriptor and registration, its settings after logon, and the
''' contact view's two commands, "OneDrive Options" and "OneDrive Load Files", which run Plugin's
''' handlers.
''' </summary>
Friend Class OneDriveAddIn
    Implements IPlugin

    ''' <summary>
    ''' Both stay Nothing until logon, and ViewLoaded checks options for that.
    ''' </summary>
    Private options, load As Command

    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
        ACTAPPL = actApp
        thisAddon = New FenmelixAddon("OneDrive Plugin for Act!")
        thisAddon.Registration = New Registration.AddonRegistration(actApp, thisAddon, New Byte(15) {}, New Byte(7) {}, False)
        AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
        AddHandler actApp.ViewLoaded, AddressOf ACTAPP_ViewLoaded
    End Sub

    Private Sub ACTAPP_AfterLogon(ByVal sender As Object, ByVal e As EventArgs)
        thisAddon.Registration.InitializationAfterLogon()
        ' The commands call the handlers with Nothing for sender and arguments, so a handler's
        ' returned value is Nothing.
        options = New Command(ACTAPPL, thisAddon, "OneDrive Options", "OneDriveOptions", SystemIcons.Application, Sub(t) OnOneDriveConfigClick(Nothing, Nothing))
        load = New Command(ACTAPPL, thisAddon, "OneDrive Load Files", "OneDriveLoad", SystemIcons.Application, Sub(t) OnOneDriveLoadClick(Nothing, Nothing))
        For Each c In {options, load}
            ' Each command shows as a menu item in the contact view, with no toolbar button there.
            c.ShouldShowMenuItem(ViewType.Contact) = True
            c.ShouldShowToolbarButton(ViewType.Contact) = False
        Next
        Initialize_DefaultUploadFolder()
    End Sub

    Private Sub ACTAPP_ViewLoaded(ByVal sender As Object, ByVal e As ViewEventArgs)
        If options Is Nothing Then Return
        options.AddToolbarButtonAndMenuItem(GetCurrentViewType(ACTAPPL))
        load.AddToolbarButtonAndMenuItem(GetCurrentViewType(ACTAPPL))
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub
End Class
