' The add-on's start: its registration (ThisAddon, read by frmReschedule) and
' the command of the task list that opens frmReschedule on the selected activities.
Imports Act.UI
Imports Act.Framework.Activities
Imports Fenmelix.ACTExpo

Friend Class Plugin
    Implements IPlugin

    Public Shared ThisAddon As New FenmelixAddon("Multiple Activities Reschedule", 0, FenmelixAddon.ActVersion.AllActVersions, "", "")
    Public Shared ACTAPPL As ActApplication
    Friend Shared AddonCommandInterface As Command

    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
        ACTAPPL = actApp
        AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
    End Sub

    Private Sub ACTAPP_AfterLogon(ByVal sender As Object, ByVal e As EventArgs)
        AddonCommandInterface = New Command(ACTAPPL, ThisAddon, Nothing, AddressOf ShowInterface)
        AddonCommandInterface.ShouldShowMenuItem(ACTFunctions.ViewType.TaskList) = True
        AddonCommandInterface.ShouldShowToolbarButton(ACTFunctions.ViewType.TaskList) = True
        AddHandler ACTAPPL.ViewLoaded, Sub(s, v) AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(ACTAPPL))
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub

    ''' <summary>Opens the reschedule window on the task list's selected activities.</summary>
    Public Sub ShowInterface(ByVal text As String)
        Dim view = TryCast(ACTAPPL.CurrentView, ActivityViews.TaskView)
        If view Is Nothing Then Return
        Using f As New frmReschedule(view.GetSelectedActivities().ToList())
            f.ShowDialog()
        End Using
    End Sub
End Class
