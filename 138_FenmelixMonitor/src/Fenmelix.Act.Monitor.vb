' Watches the host application's detail views and triggers a field scan (clsMon.Scan) once a
' contact, company or group detail view is shown, and relays the resulting field entry, exit and
' change events to any listener that creates a TriggerMonitor. OnLoad hooks logon and logoff.
' Logon hooks layout and view loading. Loading a view starts a Windows Forms timer whose ticks
' read the view bar's title label and scan once per view type. Logoff disposes the timer and
' resets the per-type flags so the cycle repeats at the next logon. Shared state lives in Module1.
Option Strict Off
Imports Act.UI
Imports Microsoft.Win32
Imports System.Windows.Forms


Public Class Plugin
    Implements Act.UI.IPlugin

    ''' <summary>
    ''' Declared WithEvents so that every Timer instance assigned here is wired to Timer_Tick
    ''' through its Handles clause, and setting it to Nothing detaches that instance.
    ''' </summary>
    Private WithEvents Timer As System.Windows.Forms.Timer
    Dim Key As RegistryKey
    Dim cAppKey As String = "Software\Fenmelix\" & cAppName

    ''' <summary>
    ''' Each flag records that one detail view type has already been scanned in this logon session.
    ''' AfterLogoff resets all three.
    ''' </summary>
    Dim bCompanyScanDone As Boolean = False 'wachten op scan
    Dim bGroupScanDone As Boolean = False 'wachten op scan
    Dim bContactScanDone As Boolean = False 'wachten op scan
    ''' <summary>
    ''' Cached once found, so the control tree is walked only until the label first turns up.
    ''' </summary>
    Dim cmdBarLabel As Act.UI.Core.CommandBarLabel

    ''' <summary>
    ''' The titles are pipe-delimited so a whole lowercased label can be matched with its
    ''' delimiters. This keeps a fragment such as "detail" from matching inside a longer title.
    ''' </summary>
    Dim ContactDetailTitle As String = "|contact detail|kontaktdetail|detail contactpersoon|"
    Dim GroupDetailTitle As String = "|group detail|gruppendetail|groepsdetail|"
    Dim CompanyDetailTitle As String = "|company detail|firmendetails|bedrijfsdetail|"

    ''' <summary>
    ''' Runs once when the host loads the plugin. Every later hook is chained from the AfterLogon
    ''' handler attached here.
    ''' </summary>
    Public Sub OnLoad(ByVal App As Act.UI.ActApplication) Implements Act.UI.IPlugin.OnLoad
        Try
            'Application
            ACTAPP = App
            ' CreateSubKey opens the key if it exists and creates it otherwise, so the first run
            ' needs no setup.
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
            ' Defaults to 0 when the value is absent. Under Option Strict Off any nonzero value
            ' converts to True.
            bTracingOn = Key.GetValue("TracingOn", 0)

            'clear previous events
            RemoveHandler ACTAPP.AfterLogon, AddressOf ACTAPP_AfterLogon
            ' Removing before adding keeps a repeated OnLoad from attaching the same handler
            ' twice, which would make each logon event run twice.
            RemoveHandler ACTAPP.AfterLogoff, AddressOf ACTAPP_AfterLogoff
            AddHandler ACTAPP.AfterLogon, AddressOf Me.ACTAPP_AfterLogon
            AddHandler ACTAPP.AfterLogoff, AddressOf Me.ACTAPP_AfterLogoff
            'Tracing
            If bTracingOn Then
                ' The log is created only when tracing is on. Every later Log.Write is guarded by
                ' bTracingOn for that reason.
                Log = New clsTraceLog(cAppPath & "\MonitorTrace.log")
                Log.Write(Now)
                Log.Write("-------------------------")
                Log.Write("Version: " & cAppVersion)
            End If

        Catch ex As Exception
            MessageBox.Show("Unable to get ActApplication. Add-ons relying on field triggers may not work correctly!" & vbCr & "AfterviewLoad", _
            cAppName, MessageBoxButtons.OK)
        End Try
    End Sub

    Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnLoad
        ' Releases the registry key opened in OnLoad. The Nothing check covers an OnLoad that
        ' failed before the key was assigned.
        If Key IsNot Nothing Then Key.Close()
    End Sub

    Public Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As System.EventArgs)
        Try
            ' Rehooked on every logon with the same remove-then-add pattern, so each logon leaves
            ' exactly one handler attached.
            RemoveHandler ACTAPP.ApplicationState.LayoutLoaded, AddressOf OnLayoutLoaded
            AddHandler ACTAPP.ApplicationState.LayoutLoaded, AddressOf OnLayoutLoaded

            RemoveHandler ACTAPP.ViewLoaded, AddressOf AfterViewLoad
            AddHandler ACTAPP.ViewLoaded, AddressOf AfterViewLoad
        Catch ex As Exception
            If bTracingOn Then Log.Write("Scan Problem on AfterLogon")
        End Try
    End Sub

    Public Sub ACTAPP_AfterLogoff(ByVal Sender As Object, ByVal e As System.EventArgs)
        Try
            ' Disposing and clearing the timer lets the next AfterViewLoad create a fresh one.
            ' Clearing the flags lets each view type be scanned again in the next session.
            If Timer IsNot Nothing Then
                Timer.Dispose()
            End If
            Timer = Nothing
            bContactScanDone = False
            bCompanyScanDone = False
            bGroupScanDone = False
            Call clsMon.Clear()
        Catch ex As Exception
        End Try

    End Sub

    Public Sub OnLayoutLoaded(ByVal e As Act.UI.LayoutDesigner.LayoutFileInfo)
        Try
            RemoveHandler ACTAPP.ViewLoaded, AddressOf AfterViewLoad
            AddHandler ACTAPP.ViewLoaded, AddressOf AfterViewLoad
            ' The layout type alone is not enough. The current view's display name must also equal
            ' the English title, otherwise no scan happens here and the timer path is left to
            ' catch the view.
            If e.layoutType = Act.UI.LayoutDesigner.LayoutType.ContactDetail AndAlso ACTAPP.CurrentView.InterfaceDisplayName() = "Contact Detail" Then
                Call clsMon.Scan()
            ElseIf e.layoutType = Act.UI.LayoutDesigner.LayoutType.CompanyDetail AndAlso ACTAPP.CurrentView.InterfaceDisplayName() = "Company Detail" Then
                Call clsMon.Scan()
            ElseIf e.layoutType = Act.UI.LayoutDesigner.LayoutType.GroupDetail AndAlso ACTAPP.CurrentView.InterfaceDisplayName() = "Group Detail" Then
                Call clsMon.Scan()
            End If

        Catch ex As Exception
            'Error might happen during 1.Autorefresh (no other norms for: El, de, en), 2.layout designer preview and 3.during Setup!!!
            If bTracingOn Then
                Log.Write("Scan Problem on LayoutLoaded")

                'pas op: wanneer een add-on definitiwf dit niet enablet op de timer na dan wordt hij/zij actief!!!!!
                If Timer Is Nothing Then
                    Timer = New System.Windows.Forms.Timer()
                    Timer.Enabled = True
                    If bTracingOn Then Log.Write("Timer enabled")
                End If
            End If
        End Try
    End Sub

    Private Sub AfterViewLoad(ByVal Sender As System.Object, ByVal e As Act.UI.ViewEventArgs)
        Try
            ' The timer is created only when none exists, so repeated view loads never stack
            ' timers. The default Windows Forms interval is 100 ms.
            If Timer Is Nothing Then
                Timer = New System.Windows.Forms.Timer()
                Timer.Enabled = True
                If bTracingOn Then Log.Write("Timer enabled")
            End If
        Catch ex As Exception
            If bTracingOn Then Log.Write("Scan Problem on AfterViewLoad")
        End Try
        ' Unhooked after the first view load so later views don't rerun this handler.
        ' OnLayoutLoaded adds the handler back.
        RemoveHandler ACTAPP.ViewLoaded, AddressOf AfterViewLoad
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
        Try
            ' GetCommandBarLabel returns Nothing when the label is not found. In that case the
            ' lookup is retried on the next tick.
            If cmdBarLabel Is Nothing Then
                cmdBarLabel = GetCommandBarLabel()
            End If

            If Not cmdBarLabel Is Nothing Then

                ' For example, a label reading "Kontaktdetail" becomes "|kontaktdetail|". InStr
                ' finds it in ContactDetailTitle, so the contact scan runs once and
                ' bContactScanDone is set.
                If InStr(ContactDetailTitle, "|" & cmdBarLabel.Text.ToLower() & "|", CompareMethod.Text) > 0 Then

                    If Not bContactScanDone Then
                        clsMon.Scan()
                        bContactScanDone = True
                    End If
                ElseIf InStr(CompanyDetailTitle, "|" & cmdBarLabel.Text.ToLower() & "|", CompareMethod.Text) > 0 Then

                    If Not bCompanyScanDone Then
                        clsMon.Scan()
                        bCompanyScanDone = True
                    End If
                ElseIf InStr(GroupDetailTitle, "|" & cmdBarLabel.Text.ToLower() & "|", CompareMethod.Text) > 0 Then

                    If Not bGroupScanDone Then
                        clsMon.Scan()
                        bGroupScanDone = True
                    End If

                Else
                    'we stoppen de scan ook niet meer want hij wordt nooit meer bij onze
                    If bTracingOn Then Log.Write("Unrecognized CommandBar Label: '" & cmdBarLabel.Text.ToLower & "'")
                End If


            Else
                If bTracingOn Then Log.Write("CommandBar Label is nothing")
            End If

            ' The timer stops only after all three view types have been scanned. It stays stopped
            ' until logoff disposes it.
            If bContactScanDone AndAlso bCompanyScanDone AndAlso bGroupScanDone Then
                Timer.Enabled = False
            End If

        Catch ex As Exception
            If bTracingOn Then Log.Write("Scan Problem on Timer_Tick")
        End Try
    End Sub

    ''' <summary>
    ''' Walks the main window's controls to reach the ViewBar, then its panel named "panel2", then
    ''' that panel's children, and returns the first CommandBarLabel found. It returns Nothing when
    ''' none is found or when the walk throws.
    ''' </summary>
    Private Function GetCommandBarLabel() As Act.UI.Core.CommandBarLabel
        Dim intCount, intCount1, intCount2 As Integer
        'Get all controls in main window (ACTAPP)
        Try
            For intCount = 0 To ACTAPP.Controls.Count - 1
                ' Check if control is a viewbar
                If TypeOf (ACTAPP.Controls(intCount)) Is Act.UI.Core.ViewBar Then
                    'Navigate through panels inside the viewbar
                    For intCount1 = 0 To ACTAPP.Controls(intCount).Controls.Count - 1
                        If TypeOf (ACTAPP.Controls(intCount).Controls(intCount1)) Is Panel Then
                            'Only process "Panel2" since that is where it resides
                            If ACTAPP.Controls(intCount).Controls(intCount1).Name.ToLower = "panel2" Then
                                'Find our CommandBar Label
                                For intCount2 = 0 To ACTAPP.Controls(intCount).Controls(intCount1).Controls.Count - 1
                                    If TypeOf (ACTAPP.Controls(intCount).Controls(intCount1).Controls(intCount2)) Is Act.UI.Core.CommandBarLabel Then
                                        If bTracingOn Then Log.Write("CommandBarLabel found.")
                                        'Matched!  Return our object
                                        Return ACTAPP.Controls(intCount).Controls(intCount1).Controls(intCount2)  'Bingo!
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            If bTracingOn Then Log.Write("Problem getting CommandBarLabel")
        End Try
    End Function
End Class

Module Module1
    ''' <summary>
    ''' Module-level state is shared by Plugin and TriggerMonitor. ACTAPP is set in OnLoad, and Log
    ''' exists only when bTracingOn is True.
    ''' </summary>
    Public ACTAPP As Act.UI.ActApplication
    Public cAppName As String = "Fenmelix Monitor"
    Public cAppVersion As String = "5.3.2"
    ''' <summary>
    ''' The trace log file is written in this folder under the host's startup path.
    ''' </summary>
    Public cAppPath As String = Application.StartupPath & "\Plugins\" & "Fenmelix"
    Public bTracingOn As Boolean
    Public Log As clsTraceLog

End Module

''' <summary>
''' Each instance subscribes to clsMon's three field events when it is constructed and re-raises
''' them unchanged, so consumers can listen here instead of on clsMon.
''' </summary>
Public Class TriggerMonitor
    Public Event EntryEvent(ByVal ac As ACTFieldControl)
    Public Event ExitEvent(ByVal ac As ACTFieldControl)
    Public Event ChangeEvent(ByVal ac As ACTFieldControl)

    Public Sub New()
        AddHandler clsMon.ChangeEvent, AddressOf ChangeEv
        AddHandler clsMon.ExitEvent, AddressOf ExitEv
        AddHandler clsMon.EntryEvent, AddressOf EntryEv
    End Sub

    ''' <summary>
    ''' Behaves like the parameterless constructor but also records the connecting caller's name in
    ''' the trace log.
    ''' </summary>
    Public Sub New(ByVal AppName As String)
        AddHandler clsMon.ChangeEvent, AddressOf ChangeEv
        AddHandler clsMon.ExitEvent, AddressOf ExitEv
        AddHandler clsMon.EntryEvent, AddressOf EntryEv
        If bTracingOn Then Log.Write("Connection Detected: " & AppName)
    End Sub

    Private Sub ExitEv(ByVal ac As ACTFieldControl)
        ' Logging is wrapped separately so that a failure while writing the trace, such as a
        ' missing log or control name, never stops the event from being re-raised below.
        Try
            If bTracingOn Then Log.Write("Exit Event Detected: " & ac.Name)
        Catch ex As Exception
        End Try
        RaiseEvent ExitEvent(ac)
    End Sub

    Private Sub ChangeEv(ByVal ac As ACTFieldControl)
        Try
            If bTracingOn Then Log.Write("Change Event Detected: " & ac.Name)
        Catch ex As Exception
        End Try
        RaiseEvent ChangeEvent(ac)
    End Sub


    Private Sub EntryEv(ByVal ac As ACTFieldControl)
        Try
            If bTracingOn Then Log.Write("Enter Event Detected: " & ac.Name)
        Catch ex As Exception
        End Try
        RaiseEvent EntryEvent(ac)
    End Sub

    ''' <summary>
    ''' Lets a connected consumer force a rescan outside the timer and layout triggers.
    ''' </summary>
    Public Sub RefreshScan()
        Call clsMon.Scan()
    End Sub

End Class
