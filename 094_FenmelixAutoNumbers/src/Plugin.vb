Imports Act.UI
Imports Fenmelix.ACTExpo

''' <summary>
''' The add-on's entry point: after logon it arms the automation of each table and adds its command
''' (menu and toolbar) to the contact, company, group and opportunity views, which opens the main
''' window of the current view's table.
''' </summary>
Public Class Plugin
    Implements IPlugin

    Public Shared ACTAPPL As ActApplication
    Public Shared ThisAddon As New AlleVo.FenmelixAddon("AutoNumbers", 154, "")
    Public Shared AddonCommandInterface As ACTExpo.Command
    Public Shared TraceLog As ACTExpo.Files.TraceLog

    Public Sub OnLoad(ByVal ACTAPP As ActApplication) Implements IPlugin.OnLoad
        ACTAPPL = ACTAPP
        ThisAddon.Registration = New AlleVo.Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte(15) {}, New Byte(7) {}, False)
        AddHandler ACTAPP.AfterLogon, AddressOf AfterLogon
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub

    Private Sub AfterLogon(ByVal sender As Object, ByVal e As EventArgs)
        ThisAddon.Registration.InitializationAfterLogon()
        TraceLog = New ACTExpo.Files.TraceLog(ACTAPPL, ThisAddon, "Trace.log", False)
        For Each table In AutonumberManager.Tables
            AutomationManager.InitializeAutomation(table)
        Next
        If AddonCommandInterface Is Nothing Then
            AddonCommandInterface = New ACTExpo.Command(ACTAPPL, ThisAddon, Nothing, AddressOf ShowInterface)
            AddHandler ACTAPPL.ViewLoaded, Sub(s, v) AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(ACTAPPL))
        End If
        For Each view In {ACTFunctions.ViewType.Contact, ACTFunctions.ViewType.Company, ACTFunctions.ViewType.Group, ACTFunctions.ViewType.Opportunity}
            AddonCommandInterface.ShouldShowMenuItem(view) = True
            AddonCommandInterface.ShouldShowToolbarButton(view) = True
        Next
        AddonCommandInterface.AddToolbarButtonAndMenuItem(ACTFunctions.GetCurrentViewType(ACTAPPL))
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf WatchNewRecords
        AddHandler ACTAPPL.ViewLoaded, AddressOf WatchNewRecords
        WatchNewRecords(Nothing, Nothing)
    End Sub

    ''' <summary>The current lists of the four tables tell of their new records (the lists change with the
    ''' lookups, so on each view).</summary>
    Private Shared Sub WatchNewRecords(ByVal sender As Object, ByVal e As ViewEventArgs)
        Dim state = ACTAPPL.ApplicationState
        For Each list As Act.Shared.Collections.DataList In {state.CurrentContactList, state.CurrentCompanyList, state.CurrentGroupList, state.CurrentOpportunityList}
            If list Is Nothing Then Continue For
            RemoveHandler list.AddNewComplete, AddressOf NewRecordAdded
            AddHandler list.AddNewComplete, AddressOf NewRecordAdded
        Next
    End Sub

    ''' <summary>A new record of a table whose AutoRun is set gets each of the table's autonumbers, asking first
    ''' where PromptAuto is set (the older start module's NewContact, NewCompany and NewGroup), while the
    ''' add-on is registered or in its trial.</summary>
    Private Shared Sub NewRecordAdded(ByVal sender As Object, ByVal e As Act.Shared.Collections.DataListChangeEventArgs)
        Dim record = CType(sender, IList)(e.Index)
        Dim table = ACTFunctions.GetTableFromRecord(record, ACTAPPL)
        If Not AutomationManager.AutoRun.ContainsKey(table) OrElse Not AutomationManager.AutoRun(table) OrElse Not ThisAddon.Registration.IsCurrentUserAuthorized Then Return
        For Each an In AutonumberManager.GetAutonumbers(table)
            WriteAutoNumber(an, record, AutomationManager.PromptAuto(table))
        Next
    End Sub

    ''' <summary>The add-on's command: the main window of the current view's table.</summary>
    Public Shared Sub ShowInterface(ByVal text As String)
        If Not ThisAddon.Registration.HasUserClearedAccess Then Return
        Using frm As New frmMain(ACTFunctions.GetTableTypeFromView(ACTAPPL))
            frm.ShowDialog()
        End Using
    End Sub
End Class
