' ACT plugin that runs Monitor scans of Contact, Company, Group and Opportunity views as they load
' or change layout. OnLoad only hooks AfterLogon. Logon then opens the trace log, hooks the view,
' layout and logoff events, and reads the StartUp/IsMDI preference, which decides how scans are
' scheduled. View loads and layout designer closes start one-shot WinForms timers whose Tick calls
' Monitor.Reset and Monitor.Scan for the view type. LayoutLoaded rescans directly when the layout
' name differs from the last one scanned. Logoff unhooks these events, clears Monitor and closes
' the log.
Option Strict Off

Imports System.Windows.Forms
Imports Act.UI
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.ACTExpo.FenmelixAddon
Imports Act.UI.LayoutDesigner


Public Class Plugin
    Implements Act.UI.IPlugin

    ''' <summary>
    ''' Shared so the Values module can reach the running application as Plugin.ACTAPPL; set once in
    ''' OnLoad.
    ''' </summary>
    Friend Shared WithEvents ACTAPPL As ActApplication
    Friend Shared bTracingOn As Boolean
    ''' <summary>
    ''' Opened at logon when Nothing, closed and cleared at logoff, so each session writes through a
    ''' freshly opened log.
    ''' </summary>
    Friend Shared Log As TraceLog

    ''' <summary>
    ''' Name of the last layout scanned, one per view type. OnLayoutLoaded skips a rescan when the
    ''' loaded layout has the same name, and Timer_Tick updates these names after each scan.
    ''' </summary>
    Private LastContactLayoutScanned As String
    Private LastGroupLayoutScanned As String
    Private LastCompanyLayoutScanned As String
    Private LastOpportunityLayoutScanned As String
    ''' <summary>
    ''' Its LayoutDesignerClose and DefineFieldClose events trigger a rescan of the current view; a
    ''' new instance is created on every logon.
    ''' </summary>
    Private WithEvents LayoutDesignerMonitor As LayoutDesignerMonitor
    ''' <summary>
    ''' Holds the StartUp/IsMDI preference. True scans each view type once, on its first load. False
    ''' scans only on the next view load, until OnLayoutLoaded hooks ViewLoaded again.
    ''' </summary>
    Private bEachViewOpensInOwnWindow As Boolean
    ''' <summary>
    ''' Indexed by view type value 0 to 4. Used only when StartUp/IsMDI is True, so each view
    ''' type is scanned once, by its first loaded instance, and again when the designer closes.
    ''' </summary>
    Private bAlreadyScanned(4) As Boolean

    ''' <summary>
    ''' Its settings store holds TRACING_ON, and it is passed to TraceLog.
    ''' </summary>
    Friend Shared ThisAddon As Fenmelix.ACTExpo.FenmelixAddon = New FenmelixAddon("Fenmelix Monitor", 0, ActVersion.ACT2015, "", "") '11.17 - Used for traces
    ''' <summary>
    ''' Common application data folder; the log goes in its Fenmelix subfolder.
    ''' </summary>
    Friend Shared UserApplicationFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

    ''' <summary>
    ''' Instance field that is never set back to True, so the Contact refresh happens once per
    ''' plugin load, not once per logon.
    ''' </summary>
    Private bRefreshOnceToSolveBugInACTWhenWritingToTheFirstOpenContactWithFieldSetValue As Boolean = True


    ''' <summary>
    ''' Only stores the application and hooks AfterLogon; everything else is set up per logon there.
    ''' </summary>
    Public Sub OnLoad(ByVal actApp As Act.UI.ActApplication) Implements Act.UI.IPlugin.OnLoad

        ACTAPPL = actApp

        ' This handler is never removed, so each later logon reruns the setup that BeforeLogoff
        ' undid.
        AddHandler ACTAPPL.AfterLogon, AddressOf Me.ACTAPP_AfterLogon

    End Sub

    Public Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As EventArgs)

        If Log Is Nothing Then
            ' Opens MonitoringTrace.log in the Fenmelix folder, with tracing taken from
            ' TRACING_ON.
            Log = New TraceLog(ACTAPPL, ThisAddon, "MonitoringTrace.log", UserApplicationFolder & "\Fenmelix\", ThisAddon.ApplicationSettings.GetSettingFromAllLocations(TRACING_ON, Fenmelix.ACTExpo.ApplicationSettings.Location.LocalMachine))
        End If

        ' BeforeLogoff removes these three handlers, so repeated logons do not stack duplicates.
        AddHandler ACTAPPL.BeforeLogoff, AddressOf Me.ACTAPP_BeforeLogoff
        AddHandler ACTAPPL.ViewLoaded, AddressOf Me.ViewLoaded
        AddHandler ACTAPPL.ApplicationState.LayoutLoaded, AddressOf Me.OnLayoutLoaded

        LayoutDesignerMonitor = New LayoutDesignerMonitor

        ' Read once per logon; a change to the preference during a session takes effect at the
        ' next logon.
        Me.bEachViewOpensInOwnWindow = ACTAPPL.ActFramework.Preferences.UserPreferences.GetBoolValue("StartUp/IsMDI")

        ' Every view type is scanned afresh after logon.
        For i As Integer = 0 To 4
            Me.bAlreadyScanned(i) = False
        Next
    End Sub

    Private Sub ViewLoaded(ByVal Sender As Object, ByVal e As Act.UI.ViewEventArgs)

        ' The flag is cleared only when a Contact view is current, so loads of other views do not
        ' use up the one-time refresh.
        If bRefreshOnceToSolveBugInACTWhenWritingToTheFirstOpenContactWithFieldSetValue Then
            If ACTFunctions.GetCurrentViewType(ACTAPPL) = ACTFunctions.ViewType.Contact Then
                ACTAPPL.CurrentView.RefreshView()
                bRefreshOnceToSolveBugInACTWhenWritingToTheFirstOpenContactWithFieldSetValue = False
            End If
        End If

        ' Without StartUp/IsMDI the handler unhooks itself, so only this load schedules a scan
        ' until OnLayoutLoaded hooks it again. The scan is delayed by a WinForms timer (default
        ' interval 100 ms), and the view is kept in Tag.
        If Not bEachViewOpensInOwnWindow Then
            RemoveHandler ACTAPPL.ViewLoaded, AddressOf Me.ViewLoaded
            Try
                Dim TimerScanControls As New System.Windows.Forms.Timer
                TimerScanControls.Tag = e.View
                AddHandler TimerScanControls.Tick, AddressOf Me.Timer_Tick
                TimerScanControls.Enabled = True
                Log.Write("Timer enabled")
            Catch ex As Exception
                Log.Write("Scan Problem on AfterViewLoad")
            End Try

        Else
            ' IsMDI so only letting the Timer_Tick for the FIRST instance of the view type to be loaded
            If Not GetViewType(e.View) > bAlreadyScanned.GetUpperBound(0) Then
                ' View types with an index above 4 were skipped by the bounds check above.
                If Not bAlreadyScanned(GetViewType(e.View)) Then
                    Try
                        Dim TimerScanControls As New System.Windows.Forms.Timer
                        TimerScanControls.Tag = e.View
                        AddHandler TimerScanControls.Tick, AddressOf Me.Timer_Tick
                        TimerScanControls.Enabled = True
                        Log.Write("Timer " & GetViewType(e.View).ToString & " enabled")
                    Catch ex As Exception
                        Log.Write("Scan Problem on AfterViewLoad")
                    End Try
                    ' Set even if starting the timer failed, so that view type is not retried
                    ' until the designer closes or the next logon.
                    bAlreadyScanned(GetViewType(e.View)) = True
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' On either event, clears the scanned flag for the current view type and replays ViewLoaded
    ''' with the current view, so the layout is rescanned through a timer. This also runs the
    ''' one-time Contact refresh if it is still pending.
    ''' </summary>
    Private Sub LayoutDesignerMonitor_LayoutDesignerClose() Handles LayoutDesignerMonitor.LayoutDesignerClose, LayoutDesignerMonitor.DefineFieldClose
        If Not ACTAPPL Is Nothing Then
            If Not ACTAPPL.CurrentView Is Nothing Then
                If Not GetViewType(ACTAPPL.CurrentView) > bAlreadyScanned.GetUpperBound(0) Then
                    bAlreadyScanned(GetViewType(ACTAPPL.CurrentView)) = False
                End If
                Me.ViewLoaded(Nothing, New Act.UI.ViewEventArgs(ACTAPPL.CurrentView))
            End If
        End If
    End Sub

    Public Sub OnLayoutLoaded(ByVal e As Act.UI.LayoutDesigner.LayoutFileInfo)

        Try
            ' Removing before adding keeps exactly one ViewLoaded subscription, and also re-arms
            ' the handler after the non-MDI path removed it.
            RemoveHandler ACTAPPL.ViewLoaded, AddressOf Me.ViewLoaded
            AddHandler ACTAPPL.ViewLoaded, AddressOf Me.ViewLoaded

            ' A layout whose type differs from the current view is ignored. For example, loading
            ' contact layout X twice in a Contact view scans only the first time.
            If e.layoutType = LayoutType.ContactLayout AndAlso GetCurrentViewType(ACTAPPL) = ACTFunctions.ViewType.Contact Then

                If LastContactLayoutScanned <> e.layoutName Then
                    Monitor.Reset(Monitor.ContactControls)
                    Monitor.Scan(ACTAPPL.CurrentView)
                    Me.LastContactLayoutScanned = e.layoutName
                End If

            ElseIf e.layoutType = LayoutType.CompanyLayout AndAlso GetCurrentViewType(ACTAPPL) = ACTFunctions.ViewType.Company Then

                If LastCompanyLayoutScanned <> e.layoutName Then
                    Monitor.Reset(Monitor.CompanyControls)
                    Monitor.Scan(ACTAPPL.CurrentView)
                    Me.LastCompanyLayoutScanned = e.layoutName
                End If

            ElseIf e.layoutType = LayoutType.GroupLayout AndAlso GetCurrentViewType(ACTAPPL) = ACTFunctions.ViewType.Group Then

                If LastGroupLayoutScanned <> e.layoutName Then
                    Monitor.Reset(Monitor.GroupControls)
                    Monitor.Scan(ACTAPPL.CurrentView)
                    Me.LastGroupLayoutScanned = e.layoutName
                End If

            ElseIf e.layoutType = LayoutType.OpportunityLayout AndAlso GetCurrentViewType(ACTAPPL) = ACTFunctions.ViewType.Opportunity Then
                If LastOpportunityLayoutScanned <> e.layoutName Then
                    Monitor.Reset(Monitor.OpportunityControls)
                    Monitor.Scan(ACTAPPL.CurrentView)
                    Me.LastOpportunityLayoutScanned = e.layoutName
                End If

            End If


        Catch ex As Exception
            ' When a scan throws, a timer retries on the current view, and Timer_Tick then records
            ' the layout name.
            Log.Write("Scan Problem on LayoutLoaded")

            Dim TimerScanControls As New System.Windows.Forms.Timer
            TimerScanControls.Tag = ACTAPPL.CurrentView
            AddHandler TimerScanControls.Tick, AddressOf Me.Timer_Tick
            TimerScanControls.Enabled = True
            Log.Write("Timer enabled")
        End Try

    End Sub

    ''' <summary>
    ''' Undoes the logon setup; AfterLogon stays hooked for the next logon. Errors from
    ''' Monitor.Clear are discarded so the log still gets closed.
    ''' </summary>
    Public Sub ACTAPP_BeforeLogoff(ByVal Sender As Object, ByVal e As EventArgs)
        RemoveHandler ACTAPPL.ApplicationState.LayoutLoaded, AddressOf Me.OnLayoutLoaded
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf Me.ViewLoaded
        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf Me.ACTAPP_BeforeLogoff
        Try
            Monitor.Clear()
        Catch ex As Exception
        End Try

        Log.Close()
        ' Nothing here makes the next AfterLogon open a new log.
        Log = Nothing
    End Sub

    Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnLoad
    End Sub

    ''' <summary>
    ''' Each timer fires once because it disables itself first. The layout name is read before Reset
    ''' and Scan and stored after them, so a LayoutLoaded event for the same layout does not scan
    ''' again.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)

        ' sender is the timer created by ViewLoaded or OnLayoutLoaded, reached late-bound under
        ' Option Strict Off.
        sender.Enabled = False

        'If it is not Mdi then I get the current View Type.
        ' The current view Type may be different from the one which triggered that Tick event because the user may
        '   have switch to another type before the Timer was Timeout.
        If Not Me.bEachViewOpensInOwnWindow Then
            ' Errors are discarded, so a failed scan leaves the stored layout name unchanged.
            Try
                Select Case GetCurrentViewType(ACTAPPL)
                    Case ACTFunctions.ViewType.Contact
                        Dim NewLayout = ACTAPPL.UILayoutDesignerManager.GetCurrentLayout(LayoutType.ContactLayout).layoutName
                        Monitor.Reset(Monitor.ContactControls)
                        Monitor.Scan(ACTAPPL.CurrentView)
                        Me.LastContactLayoutScanned = NewLayout
                    Case ACTFunctions.ViewType.Company
                        Dim NewLayout = ACTAPPL.UILayoutDesignerManager.GetCurrentLayout(LayoutType.CompanyLayout).layoutName
                        Monitor.Reset(Monitor.CompanyControls)
                        Monitor.Scan(ACTAPPL.CurrentView)
                        LastCompanyLayoutScanned = NewLayout
                    Case ACTFunctions.ViewType.Group
                        Dim NewLayout = ACTAPPL.UILayoutDesignerManager.GetCurrentLayout(LayoutType.GroupLayout).layoutName
                        Monitor.Reset(Monitor.GroupControls)
                        Monitor.Scan(ACTAPPL.CurrentView)
                        LastGroupLayoutScanned = NewLayout
                    Case ACTFunctions.ViewType.Opportunity
                        Dim NewLayout = ACTAPPL.UILayoutDesignerManager.GetCurrentLayout(LayoutType.OpportunityLayout).layoutName
                        Monitor.Reset(Monitor.OpportunityControls)
                        Monitor.Scan(ACTAPPL.CurrentView)
                        LastOpportunityLayoutScanned = NewLayout

                End Select

            Catch ex As Exception
            End Try

        Else
            ' With StartUp/IsMDI the view saved in Tag is scanned, not whichever window is current
            ' now.
            Dim TimerView As Act.UI.IView = Nothing

            If Not sender.tag Is Nothing Then
                TimerView = sender.tag

                If Not TimerView Is Nothing Then
                    ' If it is Mdi then I get the view type which triggered the Tick event.
                    Select Case GetViewType(TimerView)
                        Case ACTFunctions.ViewType.Contact
                            Dim NewLayout = ACTAPPL.UILayoutDesignerManager.GetCurrentLayout(LayoutType.ContactLayout).layoutName
                            Monitor.Reset(Monitor.ContactControls)
                            Monitor.Scan(TimerView)
                            Me.LastContactLayoutScanned = NewLayout
                        Case ACTFunctions.ViewType.Company
                            Dim NewLayout = ACTAPPL.UILayoutDesignerManager.GetCurrentLayout(LayoutType.CompanyLayout).layoutName
                            Monitor.Reset(Monitor.CompanyControls)
                            Monitor.Scan(TimerView)
                            LastCompanyLayoutScanned = NewLayout
                        Case ACTFunctions.ViewType.Group
                            Dim NewLayout = ACTAPPL.UILayoutDesignerManager.GetCurrentLayout(LayoutType.GroupLayout).layoutName
                            Monitor.Reset(Monitor.GroupControls)
                            Monitor.Scan(TimerView)
                            LastGroupLayoutScanned = NewLayout
                        Case ACTFunctions.ViewType.Opportunity
                            Dim NewLayout = ACTAPPL.UILayoutDesignerManager.GetCurrentLayout(LayoutType.OpportunityLayout).layoutName
                            Monitor.Reset(Monitor.OpportunityControls)
                            Monitor.Scan(TimerView)
                            LastOpportunityLayoutScanned = NewLayout
                    End Select
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the flag for the current user only. The open Log is left as it is; the setting is
    ''' read when AfterLogon next creates a log.
    ''' </summary>
    Public Shared Sub SetTracing(ByVal Status As Boolean)
        ThisAddon.ApplicationSettings.SetSetting(TRACING_ON, Status, Fenmelix.ACTExpo.ApplicationSettings.Location.CurrentUser)
    End Sub

End Class
