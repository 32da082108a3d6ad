' Acts as an Act.UI plugin that asks MonitorDLL.Monitor to scan whenever a contact, company or
' group detail view shows a layout it has not yet scanned. OnLoad stores the application, builds
' the trace log from a registry setting and hooks logon and logoff. After logon, OnLayoutLoaded
' scans directly when the current view is the matching detail view, and AfterViewLoad starts a
' polling timer. Timer_Tick reads the view bar's label text, matches it against localized title
' lists and scans each of the three kinds once, stopping when all three are done. Logoff disposes
' the timer and resets every flag and remembered layout name so the next session starts over.
Imports Act.UI
Imports Act.UI.Core
Imports MonitorDLL
Imports Microsoft.Win32

Public Class Plugin
    Implements Act.UI.IPlugin

    ''' <summary>
    ''' Shared so that other classes can reach the running application; WithEvents lets the class
    ''' declare handlers against it.
    ''' </summary>
    Public Shared WithEvents ACTAPPL As Act.UI.ActApplication
    Public Shared ThisAddon As New ThisAddon("Fenmelix Monitor", "6.1.0")
    Public Shared bTracingOn As Boolean
    ''' <summary>
    ''' Shared trace log, created in OnLoad and used by TriggerMonitor as well.
    ''' </summary>
    Friend Shared Log As TraceLog
    ''' <summary>
    ''' WithEvents ties Timer_Tick to whichever instance is assigned here, so replacing the timer
    ''' rewires the Tick handler automatically.
    ''' </summary>
    Private WithEvents Timer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Set only by Timer_Tick when it runs a scan; once all three are true the timer stops.
    ''' </summary>
    Private bCompanyScanDone As Boolean = False
    Private bGroupScanDone As Boolean = False
    Private bContactScanDone As Boolean = False
    Private cmdBarLabel As Act.UI.Core.CommandBarLabel
    ''' <summary>
    ''' Pipe-delimited, lowercase, localized view titles. Timer_Tick wraps the label in pipes before
    ''' searching, so only a whole entry matches: "group detail" becomes "|group detail|" and is
    ''' found, while a partial "detail" would not be.
    ''' </summary>
    Private ContactDetailTitle As String = "|contact detail|kontaktdetail|detail contactpersoon|details contactpersoon|détails du contact|"
    Private GroupDetailTitle As String = "|group detail|gruppendetail|groepsdetail|groepsdetails|détails du groupe|"
    Private CompanyDetailTitle As String = "|company detail|firmendetails|bedrijfsdetail|bedrijfsdetails|détails de la société|"

    Private Key As Microsoft.Win32.RegistryKey
    Private UserApplicationFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)
    ''' <summary>
    ''' Layout name last scanned for this kind; a scan runs only when the current layout name
    ''' differs, so reloading the same layout does not rescan.
    ''' </summary>
    Private LastContactLayoutScanned As String
    Private LastGroupLayoutScanned As String
    Private LastCompanyLayoutScanned As String

    Public Sub OnLoad(ByVal actApp As Act.UI.ActApplication) Implements Act.UI.IPlugin.OnLoad

        ACTAPPL = actApp

        ' CreateSubKey opens the key or creates it. A missing TracingOn value reads as 0, which
        ' leaves tracing off.
        Key = Registry.CurrentUser.CreateSubKey(ThisAddon.RegistryKey & "\Application")
        Log = New TraceLog(UserApplicationFolder & "\Fenmelix\MonitorTrace.log", CBool(Key.GetValue("TracingOn", 0)))

        ' Removing before adding keeps a repeated OnLoad from attaching the handlers twice.
        RemoveHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
        RemoveHandler actApp.AfterLogoff, AddressOf ACTAPP_AfterLogoff
        AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
        AddHandler actApp.AfterLogoff, AddressOf ACTAPP_AfterLogoff
    End Sub

    Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnload

    End Sub

    Public Sub ACTAPP_AfterLogon(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Same remove-then-add pattern, so repeated logons do not stack handlers.
            RemoveHandler ACTAPPL.ApplicationState.LayoutLoaded, AddressOf OnLayoutLoaded
            AddHandler ACTAPPL.ApplicationState.LayoutLoaded, AddressOf OnLayoutLoaded
            RemoveHandler ACTAPPL.ViewLoaded, AddressOf AfterViewLoad
            AddHandler ACTAPPL.ViewLoaded, AddressOf AfterViewLoad
        Catch ex As Exception
            Log.Write("Scan Problem on AfterLogon")
        End Try
    End Sub

    Public Sub ACTAPP_AfterLogoff(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        ' Errors during cleanup are swallowed so that logoff always proceeds.
        Try
            If Timer IsNot Nothing Then
                Timer.Enabled = False
                Timer.Dispose()
            End If
            Timer = Nothing
            ' Resetting the flags and names makes every detail view scan again in the next
            ' session.
            bContactScanDone = False
            bCompanyScanDone = False
            bGroupScanDone = False
            LastContactLayoutScanned = Nothing
            LastCompanyLayoutScanned = Nothing
            LastGroupLayoutScanned = Nothing
            MonitorDLL.Monitor.Clear()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Scans only when the layout type matches and the visible view carries the English display
    ''' name for that kind; other views are left to the timer. The ViewLoaded handler is re-added
    ''' first because AfterViewLoad removes itself after each run.
    ''' </summary>
    Public Sub OnLayoutLoaded(ByVal e As Act.UI.LayoutDesigner.LayoutFileInfo)
        Try
            RemoveHandler ACTAPPL.ViewLoaded, AddressOf AfterViewLoad
            AddHandler ACTAPPL.ViewLoaded, AddressOf AfterViewLoad

            If e.layoutType = Act.UI.LayoutDesigner.LayoutType.Contact Then
                If ACTAPPL.CurrentView.InterfaceDisplayName = "Contact Detail" Then
                    Dim LayoutName As String = ACTAPPL.UILayoutDesignerManager.GetCurrentLayout(Act.UI.LayoutDesigner.LayoutType.Contact).layoutName
                    ' Before any layout has been recorded, any named layout differs here and
                    ' triggers a scan.
                    If LastContactLayoutScanned <> LayoutName Then
                        MonitorDLL.Monitor.Scan()
                        LastContactLayoutScanned = LayoutName
                    End If
                End If
            ElseIf e.layoutType = Act.UI.LayoutDesigner.LayoutType.Company Then
                If ACTAPPL.CurrentView.InterfaceDisplayName = "Company Detail" Then
                    Dim LayoutName As String = ACTAPPL.UILayoutDesignerManager.GetCurrentLayout(Act.UI.LayoutDesigner.LayoutType.Company).layoutName
                    If LastCompanyLayoutScanned <> LayoutName Then
                        MonitorDLL.Monitor.Scan()
                        LastCompanyLayoutScanned = LayoutName
                    End If
                End If
            ElseIf e.layoutType = Act.UI.LayoutDesigner.LayoutType.Group Then
                If ACTAPPL.CurrentView.InterfaceDisplayName = "Group Detail" Then
                    Dim LayoutName As String = ACTAPPL.UILayoutDesignerManager.GetCurrentLayout(Act.UI.LayoutDesigner.LayoutType.Group).layoutName
                    If LastGroupLayoutScanned <> LayoutName Then
                        MonitorDLL.Monitor.Scan()
                        LastGroupLayoutScanned = LayoutName
                    End If
                End If
            End If
        Catch ex As Exception
            Log.Write("Scan Problem on LayoutLoaded")
            ' If scanning fails here, polling through the timer takes over as the fallback.
            If Timer Is Nothing Then
                Timer = New System.Windows.Forms.Timer
                Timer.Enabled = True
                Log.Write("Timer enabled")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Starts the polling timer at most once per timer lifetime, then unsubscribes itself so later
    ''' view changes do not call it until OnLayoutLoaded hooks it again. A new Windows Forms timer
    ''' uses its default 100 ms interval.
    ''' </summary>
    Private Sub AfterViewLoad(ByVal Sender As Object, ByVal e As ViewEventArgs)
        Try

            If Timer Is Nothing Then
                Timer = New System.Windows.Forms.Timer
                Timer.Enabled = True
                Log.Write("Timer enabled")
            End If

        Catch ex As Exception
            Log.Write("Scan Problem on AfterViewLoad")
        End Try

        ' Runs outside the Try, so the handler is removed even when timer setup fails.
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf AfterViewLoad
    End Sub

    ''' <summary>
    ''' Polls the view bar label to find which detail view is visible, then scans that kind once for
    ''' its current layout. The label is looked up only until it is found, after which it stays
    ''' cached; logoff does not clear it.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
        Try
            If cmdBarLabel Is Nothing Then
                cmdBarLabel = GetCommandBarLabel()
            End If

            If Not cmdBarLabel Is Nothing Then
                ' The label is lowercased and padded with pipes to match one whole entry in the
                ' title list, for example "|kontaktdetail|".
                If InStr(ContactDetailTitle, "|" & cmdBarLabel.Text.ToLower & "|", CompareMethod.Text) > 0 Then

                    If Not bContactScanDone Then
                        Dim LayoutName As String = ACTAPPL.UILayoutDesignerManager.GetCurrentLayout(Act.UI.LayoutDesigner.LayoutType.Contact).layoutName
                        If LastContactLayoutScanned <> LayoutName Then

                            MonitorDLL.Monitor.Scan()
                            ' The done flag is set only when a scan actually runs here, so a
                            ' layout already scanned by OnLayoutLoaded leaves this kind pending.
                            bContactScanDone = True
                            LastContactLayoutScanned = LayoutName

                        End If

                    End If

                ElseIf InStr(CompanyDetailTitle, "|" & cmdBarLabel.Text.ToLower & "|", CompareMethod.Text) > 0 Then
                    If Not bCompanyScanDone Then
                        Dim LayoutName As String = ACTAPPL.UILayoutDesignerManager.GetCurrentLayout(Act.UI.LayoutDesigner.LayoutType.Company).layoutName
                        If LastCompanyLayoutScanned <> LayoutName Then

                            MonitorDLL.Monitor.Scan()
                            bCompanyScanDone = True
                            LastCompanyLayoutScanned = LayoutName

                        End If

                    End If

                ElseIf InStr(GroupDetailTitle, "|" & cmdBarLabel.Text.ToLower & "|", CompareMethod.Text) > 0 Then
                    If Not bGroupScanDone Then
                        Dim LayoutName As String = ACTAPPL.UILayoutDesignerManager.GetCurrentLayout(Act.UI.LayoutDesigner.LayoutType.Group).layoutName
                        If LastGroupLayoutScanned <> LayoutName Then

                            MonitorDLL.Monitor.Scan()
                            bGroupScanDone = True
                            LastGroupLayoutScanned = LayoutName

                        End If

                    End If

                Else

                    Log.Write("Unrecognized CommandBar Label: '" & cmdBarLabel.Text.ToLower & "'")

                End If
            Else
                Log.Write("CommandBar Label is nothing")
            End If

            ' The timer keeps ticking until each of the three kinds has been scanned once in this
            ' session.
            If bContactScanDone = True AndAlso bCompanyScanDone = True AndAlso bGroupScanDone = True Then
                Timer.Enabled = False
            End If


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Walks three levels of controls: a top-level ViewBar, then its Panel whose name is "panel2"
    ''' in any case, then the first CommandBarLabel inside that panel. Returns Nothing when no such
    ''' path exists or when the walk throws.
    ''' </summary>
    Private Function GetCommandBarLabel() As Act.UI.Core.CommandBarLabel
        Try
            For i As Integer = 0 To ACTAPPL.Controls.Count - 1
                If TypeOf ACTAPPL.Controls(i) Is Act.UI.Core.ViewBar Then
                    For j As Integer = 0 To ACTAPPL.Controls(i).Controls.Count - 1
                        If TypeOf ACTAPPL.Controls(i).Controls(j) Is System.Windows.Forms.Panel Then
                            If ACTAPPL.Controls(i).Controls(j).Name.ToLower = "panel2" Then
                                For k As Integer = 0 To ACTAPPL.Controls(i).Controls(j).Controls.Count - 1
                                    If TypeOf ACTAPPL.Controls(i).Controls(j).Controls(k) Is Act.UI.Core.CommandBarLabel Then
                                        Log.Write("CommandBarLabel found.")
                                        Return CType(ACTAPPL.Controls(i).Controls(j).Controls(k), Act.UI.Core.CommandBarLabel)
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            Next

        Catch ex As Exception
            If bTracingOn Then
                Log.Write("Problem getting CommandBarLabel")
            End If
        End Try
        Return Nothing
    End Function

End Class
