' OnLoad keeps the host in ACTAPPL, which every shared member reads, and hooks view loading and
' logon. Each logon checks registration and makes a new layout monitor. A detail view opening, a
' layout change (through LayoutChangeTimer) and an OK in Advanced Options all lead to ScanLayout,
' which rebuilds the buttons. Each button keeps its field's box in Tag, where the click handler
' finds the field to read. Both timers are one-shot: each tick stops its own timer before acting.
Imports Act.UI

''' <summary>
''' Entry point of the add-on: a dial button beside each phone field of the record layouts (found by
''' Scan). A click, in the trial (FormTrial) or once registered, dials the number (its country code and
''' digits) through the desktop's phone link (callto:), then opens Record History after
''' HISTORYWINDOW_DELAY where CREATE_HISTORY is set; a right click offers the advanced options. The
''' buttons are placed again after a layout change.
''' </summary>
Friend Class Plugin
    Implements IPlugin

    ''' <summary>
    ''' Shared so the shared handlers and ScanLayout can reach the host; Nothing until OnLoad runs.
    ''' </summary>
    Friend Shared ACTAPPL As ActApplication
    ''' <summary>Registration parameters are placeholders: no code registers the add-on.</summary>
    Friend Shared ThisAddon As New Common.ThisAddon("Click Dialer", Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString(), "CD", 0, 14, New Common.RegistrationInfo(0, 0, 0, "", ""), "")
    Friend Shared AppSettingsLocation As ApplicationSettings.Location = ApplicationSettings.Location.CurrentUser
    Private WithEvents LayoutChangeMonitor As ActMonitoring.LayoutChangeMonitor
    Private WithEvents LayoutChangeTimer As New Timer
    Private Shared WithEvents OpenHistoryTimer As New Timer

    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
        ACTAPPL = actApp
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Common._GeneralExceptions.UnhandledException
        AddHandler Application.ThreadException, AddressOf Common._GeneralExceptions.GlobalExceptionControl
        AddHandler actApp.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
    End Sub

    Private Sub ACTAPP_AfterLogon(ByVal sender As Object, ByVal e As EventArgs)
        ' The user is reset before registration is read, and any error in the check counts as not
        ' registered.
        ThisAddon.RegistrationInfo.ResetUser()
        Try
            ThisAddon.IsCurrentlyRegistered = ThisAddon.RegistrationInfo.Registered
        Catch ex As Exception
            ThisAddon.IsCurrentlyRegistered = False
        End Try
        ' The field is WithEvents, so assigning a new monitor moves the LayoutChanged handler onto
        ' it.
        LayoutChangeMonitor = New ActMonitoring.LayoutChangeMonitor(ACTAPPL)
    End Sub

    Private Shared Function Gap() As Integer
        ' BUTTON_GAP is stored as text, default "5", and CInt turns it into the pixel gap.
        Return CInt(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.BUTTON_GAP, AppSettingsLocation))
    End Function

    Private Sub ACTAPP_ViewLoaded(ByVal sender As Object, ByVal e As ViewEventArgs)
        If TypeOf ACTAPPL.CurrentView Is DetailView Then ScanLayout(Gap())
    End Sub

    ''' <summary>Places a button beside each phone field of the current layout, Gap pixels to its right;
    ''' the buttons placed before are removed.</summary>
    Friend Shared Sub ScanLayout(ByVal Gap As Integer)
        ' Every button is named QuickDialer, so this finds those of an earlier scan; removing them
        ' first keeps rescans from stacking buttons.
        Dim placed = Scan.ControlsByName("QuickDialer", ACTAPPL.CurrentView)
        If placed IsNot Nothing Then
            For Each old As Control In placed
                old.Parent.Controls.Remove(old)
                old.Dispose()
            Next
        End If
        Dim phones = Scan.FieldControlsByType("Act.Framework.ComponentModel.PhoneNumberEditor", ACTAPPL.CurrentView)
        If phones Is Nothing Then Exit Sub
        For Each fc In phones
            ' The editor sits in the field's box, which reads the field.
            Dim field = fc.Control.Parent
            ' The button is square, at least 21 pixels, and bottom-aligned with the box: a box 18
            ' high with Right 200 and a gap of 5 gets a 21 by 21 button at left 205, its top 3
            ' pixels above the box.
            Dim side = Math.Max(21, field.Height)
            Dim but As New Button With {.Name = "QuickDialer", .FlatStyle = FlatStyle.Popup, .Size = New Size(side, side), .Left = field.Right + Gap, .Top = field.Bottom - side, .Tag = field}
            AddHandler but.Click, AddressOf But_Click
            AddHandler but.MouseDown, AddressOf But_MouseDown
            field.Parent.Controls.Add(but)
            but.BringToFront()
        Next
    End Sub

    Private Shared Sub But_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' When unregistered, each click opens the trial window, and only a Yes lets the call go
        ' on.
        If Not ThisAddon.IsCurrentlyRegistered AndAlso New FormTrial().ShowDialog() <> DialogResult.Yes Then Exit Sub
        ' Tag is late-bound: the box's FieldDescriptor reads the phone value of the record shown.
        Dim number As Act.Framework.Phones.PhoneNumber = sender.Tag.FieldDescriptor.GetValue(ACTExpo.ACTFunctions.GetCurrentRecord(ACTAPPL))
        If number Is Nothing OrElse number.RawNumber = String.Empty Then
            MessageBox.Show("There is no number to call!", ThisAddon.Name)
            Exit Sub
        End If
        Try
            ' Country code 1 and raw number 5551234 give callto:+15551234; an empty country code
            ' drops the +.
            Process.Start("callto:" & If(number.CountryCode = String.Empty, "", "+" & number.CountryCode) & number.RawNumber)
        Catch ex As Exception
            MessageBox.Show("Unable to dial the number. Make sure a program that dials callto: links is installed on this computer.", ThisAddon.Name)
            Exit Sub
        End Try
        If CBool(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.CREATE_HISTORY, AppSettingsLocation)) Then
            ' Timer intervals must be positive, so a delay of 0 or less becomes 1 ms.
            OpenHistoryTimer.Interval = Math.Max(1, CInt(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.HISTORYWINDOW_DELAY, AppSettingsLocation)))
            OpenHistoryTimer.Start()
        End If
    End Sub

    Private Shared Sub But_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Right Then Exit Sub
        ' The menu is rebuilt on each right press; after an OK in Advanced Options the buttons are
        ' placed again, so a new gap takes effect.
        Dim mnuOptions As New MenuItem("Advanced Options...")
        AddHandler mnuOptions.Click, Sub()
                                         If New frmAdvancedOptions().ShowDialog() = DialogResult.OK Then ScanLayout(Gap())
                                     End Sub
        CType(sender, Button).ContextMenu = New ContextMenu({mnuOptions})
    End Sub

    Private Shared Sub OpenHistoryTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles OpenHistoryTimer.Tick
        OpenHistoryTimer.Stop()
        ACTExpo.Command.ClickMenuItem("act-ui://recordhistory", ACTAPPL)
    End Sub

    Private Sub LayoutChangeMonitor_LayoutChanged(ByVal sender As Object, ByVal e As ActMonitoring.LayoutChangeMonitorEventArgs) Handles LayoutChangeMonitor.LayoutChanged
        ' Each layout change starts the delay (default 2000 ms) before one rescan.
        LayoutChangeTimer.Interval = Math.Max(1, CInt(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LAYOUTSCAN_DELAY, AppSettingsLocation)))
        LayoutChangeTimer.Start()
    End Sub

    Private Sub LayoutChangeTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles LayoutChangeTimer.Tick
        LayoutChangeTimer.Stop()
        ScanLayout(Gap())
    End Sub
End Class
