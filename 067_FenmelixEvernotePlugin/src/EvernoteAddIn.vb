' Hooks the add-on into the host in two stages. OnLoad keeps the application, creates the
' registration and subscribes to AfterLogon and ViewLoaded. The AfterLogon handler builds the log,
' the data folder, the templates and the three commands, and chooses the views whose menus show
' them. ViewLoaded then adds each command's toolbar button and menu item for the current view, and
' does nothing until the commands exist.
Imports Act.UI
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions

' 131's button sends through this part's module and windows.
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("Fenmelix.SendToEvernoteButton")>
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("Evernote.Tests")>

''' <summary>
''' Starts the add-on in the host: its
''' registration, its settings, templates and log after logon, and its commands: the main window
''' (AddonCommandInterface), exporting the current record of a detail view, exporting the task list's
''' selected activities.
''' </summary>
Friend Class EvernoteAddIn
    Implements IPlugin

    ''' <summary>
    ''' Kept as fields so the ViewLoaded handler can add them to every view that loads; they stay
    ''' Nothing until logon.
    ''' </summary>
    Private exportRecord, exportActivities As Command

    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
        ACTAPPL = actApp
        ThisAddon.Registration = New Registration.AddonRegistration(actApp, ThisAddon, New Byte(15) {}, New Byte(7) {}, False)
        AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
        AddHandler actApp.ViewLoaded, AddressOf ACTAPP_ViewLoaded
    End Sub

    Private Sub ACTAPP_AfterLogon(ByVal sender As Object, ByVal e As EventArgs)
        ThisAddon.Registration.InitializationAfterLogon()
        Log = New Files.TraceLog(ACTAPPL, ThisAddon, "EvernotePlugin.log", True)
        ' Read from the DATAPATH setting, whose default is the add-on's data folder; it is set
        ' before LoadTemplates runs.
        DataFolder = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH)
        LoadTemplates()
        AddonCommandInterface = New Command(ACTAPPL, ThisAddon, SystemIcons.Application, AddressOf ShowInterface)
        exportRecord = New Command(ACTAPPL, ThisAddon, "Export to Evernote", "EvernoteExport", SystemIcons.Application, AddressOf ExportCurrentRecord)
        exportActivities = New Command(ACTAPPL, ThisAddon, "Export Activities to Evernote", "EvernoteExportActivities", SystemIcons.Application, AddressOf ExportSelectedActivities)
        For Each view In {ViewType.Contact, ViewType.Company, ViewType.Group, ViewType.Opportunity}
            AddonCommandInterface.ShouldShowMenuItem(view) = True
            exportRecord.ShouldShowMenuItem(view) = True
        Next
        ' The task list gets the main window and the activity export, but not the record export.
        AddonCommandInterface.ShouldShowMenuItem(ViewType.TaskList) = True
        exportActivities.ShouldShowMenuItem(ViewType.TaskList) = True
    End Sub

    Private Sub ACTAPP_ViewLoaded(ByVal sender As Object, ByVal e As ViewEventArgs)
        ' A view that loads before logon finds the commands still Nothing, so the loop is skipped.
        If AddonCommandInterface Is Nothing Then Return
        For Each c In {AddonCommandInterface, exportRecord, exportActivities}
            c.AddToolbarButtonAndMenuItem(GetCurrentViewType(ACTAPPL))
        Next
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub
End Class
