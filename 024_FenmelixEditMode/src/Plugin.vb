' Switches the detail views of the host application between a locked mode, where field controls
' are disabled and tinted, and an edit mode, where they are re-enabled and tinted with the edit
' colour. At logon it builds the lock, unlock and settings commands, reads colours and the
' double-click option from an ini store, and hooks view and record change events; any record
' change locks again. Lock and Unlock pass Disable or Enable to LayoutScan.Scan, which calls them
' per control, then swap the toolbar icons. The shared flag bEnabled records the last mode
' applied. A repaint of the detail panel starts a one-second timer whose tick rescans in locked
' mode.
Imports System.Windows.Forms
Imports Fenmelix.EditMode.Common
Imports Act.UI.PickList
Imports Act.UI
Imports Act.Framework.ComponentModel

Class Plugin
    Implements Act.UI.IPlugin
#Region " Global variables "
    ''' <summary>
    ''' Host application reference, set in OnLoad; shared so the Go handler can reach its email
    ''' manager and current contact.
    ''' </summary>
    Public Shared WithEvents ACTAPPL As ActApplication
    Public Shared ACTFM As Act.Framework.ActFramework
    Private AddonCommandLockMode As Common.Command
    Private AddonCommandUnlockMode As Common.Command
    Public Shared AddonCommandInterface As Command
    Private Log As TraceLog

    Public Shared ThisAddon As New ThisAddon("On-Off Edit Mode", _
                                                    "6.0.9.0", _
                                                    "EDM", 595, 21, _
                                                    New RegistrationInfo(3, 16, 3, "?,2,5,13,1,6,12,?,11,10,8,?,7,4,3,9", "EDITMODEPROTECT"), _
                                                    "Manual_OnOffEditMode2008.pdf")
    ''' <summary>
    ''' Ini store read by GetSettings; the settings form's changes are picked up from it after a
    ''' reload.
    ''' </summary>
    Public Shared DataFile As IniReaderWriter = New IniReaderWriter
    ''' <summary>
    ''' This is a Windows Forms timer, so its Tick runs on the UI thread. Only Ctrl_Invalidated sets
    ''' its Interval, so the tick started at logon uses the default 100 ms.
    ''' </summary>
    Private WithEvents Timer As Timer = New Timer
    Private EditBackColor, LockBackColor As Drawing.Color
    ''' <summary>
    ''' Whether Disable hooks double-click on the detail panel and tab pages; overwritten by
    ''' GetSettings.
    ''' </summary>
    Private DoubleClick As Boolean = True
    ''' <summary>
    ''' bEnabled is True after an Enable scan and False after a Disable scan. bRun is True while a
    ''' repaint-triggered rescan is pending.
    ''' </summary>
    Private bEnabled, bRun As Boolean

#End Region

    ''' <summary>
    ''' Only stores the application and subscribes to logon and logoff; commands are built in
    ''' ACTAPP_AfterLogon. Any failure here is shown in an error form.
    ''' </summary>
    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
        Try
            ACTAPPL = actApp

            AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
            AddHandler actApp.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff

            'Control de errores
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf _GeneralExceptions.UnhandledException
            AddHandler Application.ThreadException, AddressOf _GeneralExceptions.GlobalExceptionControl
        Catch exp As Exception
            Dim frmError As New FormError(exp.ToString)
            frmError.ShowDialog()
        End Try
    End Sub
    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad

    End Sub

    ''' <summary>
    ''' Runs on each logon. It creates the three commands, loads settings and registration state,
    ''' hooks view and record events, and starts the timer, whose first tick locks the layout. Any
    ''' exception is swallowed.
    ''' </summary>
    Private Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As System.EventArgs)
        Try
            AddonCommandLockMode = New Command("Switch to lock mode", "Lock.ico", AddressOf Lock)
            AddonCommandUnlockMode = New Command("Switch to unlock mode", "Unlock.ico", AddressOf Unlock)
            AddonCommandInterface = New Command(ThisAddon.Name, "Lock.ico", AddressOf ShowInterface)
            AddonCommandInterface.ShouldShowMenu(CurrentView.ViewType.ContactDetail) = True
            AddonCommandInterface.ShouldShowMenu(CurrentView.ViewType.CompanyDetail) = True
            AddonCommandInterface.ShouldShowMenu(CurrentView.ViewType.GroupDetail) = True
            ' Only the unlock icon is added, because the layout starts in locked mode; Lock and
            ' Unlock then swap which of the two icons is present.
            AddonCommandUnlockMode.AddToolbarIcon(CurrentView.ViewType.ContactDetail)
            AddonCommandUnlockMode.AddToolbarIcon(CurrentView.ViewType.CompanyDetail)
            AddonCommandUnlockMode.AddToolbarIcon(CurrentView.ViewType.GroupDetail)
            AddonCommandInterface.AddMenuItem()

            ' GetSettings writes into the three fields through its ByRef parameters.
            GetSettings(EditBackColor, LockBackColor, DoubleClick)
            ThisAddon.IsCurrentlyRegistered = ThisAddon.RegistrationInfo.Registered

            ' Removing before adding keeps a second logon in the same session from attaching each
            ' handler twice.
            RemoveHandler ACTAPPL.CurrentViewChanged, AddressOf ACTAPP_CurrentViewChanged
            RemoveHandler ACTAPPL.CurrentContactChanged, AddressOf ACTAPP_RecordChanged
            RemoveHandler ACTAPPL.CurrentCompanyChanged, AddressOf ACTAPP_RecordChanged
            RemoveHandler ACTAPPL.CurrentGroupChanged, AddressOf ACTAPP_RecordChanged
            AddHandler ACTAPPL.CurrentViewChanged, AddressOf ACTAPP_CurrentViewChanged
            AddHandler ACTAPPL.CurrentContactChanged, AddressOf ACTAPP_RecordChanged
            AddHandler ACTAPPL.CurrentCompanyChanged, AddressOf ACTAPP_RecordChanged
            AddHandler ACTAPPL.CurrentGroupChanged, AddressOf ACTAPP_RecordChanged
            Timer.Enabled = True
        Catch exp As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Keeps the settings menu item in step with the view now shown.
    ''' </summary>
    Sub ACTAPP_CurrentViewChanged(ByVal Sender As Object, ByVal e As EventArgs)
        AddonCommandInterface.UpdateMenuItem(CurrentView.GetCurrentView)
    End Sub

    ''' <summary>
    ''' Each RemoveAll has its own Try, so one failing command does not stop the others from being
    ''' removed.
    ''' </summary>
    Private Sub ACTAPP_UIClosing(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            AddonCommandLockMode.RemoveAll()
        Catch ex As Exception
        End Try
        Try
            AddonCommandUnlockMode.RemoveAll()
        Catch ex As Exception
        End Try
        Try
            AddonCommandInterface.RemoveAll()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Removes the commands and logs off, swallowing errors from both, then resets the registered
    ''' user.
    ''' </summary>
    Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ACTAPP_UIClosing(Nothing, Nothing)
        Catch exp As Exception
        End Try
        Try
            ACTFM.LogOff()
        Catch exp As Exception
        End Try
        ThisAddon.RegistrationInfo.ResetUser()
    End Sub

    ''' <summary>
    ''' With double-click hooked by Disable, this flips the current mode: edit mode locks, locked
    ''' mode asks Unlock.
    ''' </summary>
    Private Sub Layout_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If bEnabled Then
            Lock(Nothing)
        Else
            Unlock(Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Moving to another contact, company or group always returns the layout to locked mode.
    ''' </summary>
    Private Sub ACTAPP_RecordChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
        Lock("")
    End Sub
    'Escucha si es repinta algo
    Private Sub Ctrl_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs)
        ' Coalesces repaints: the first invalidation starts a one-second countdown, and later ones
        ' are ignored until Timer_Tick clears bRun. A burst of repaints therefore gives a single
        ' rescan.
        If bRun = False Then
            bRun = True
            Timer.Enabled = True
            Timer.Interval = 1000
        End If
    End Sub
    'Si algo se repinta bloqueamos los campos
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
        ' The rescan always locks, whatever bEnabled holds, so any repaint of the detail panel
        ' ends in locked mode; from unlock mode it goes through Lock, which swaps the icons too.
        bRun = False
        'Bloqueo en modo lock
        Timer.Enabled = False
        If bEnabled Then Lock(Nothing) Else LayoutScan.Scan(AddressOf Disable)
    End Sub

    ''' <summary>
    ''' Unregistered users must answer Yes on the trial form first. After the settings form returns
    ''' OK with changes, the settings are reloaded and the current mode is reapplied, so new colours
    ''' show at once.
    ''' </summary>
    Public Sub ShowInterface(ByVal text As String)
        If Not ThisAddon.IsCurrentlyRegistered Then
            Dim FormTrial As New FormTrial
            If FormTrial.ShowDialog <> System.Windows.Forms.DialogResult.Yes Then Exit Sub
        End If
        Dim f As New frmInterface
        'Si ha modificado la interface
        If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            If f.bChanged Then
                GetSettings(EditBackColor, LockBackColor, DoubleClick)
                If bEnabled Then LayoutScan.Scan(AddressOf Enable) Else LayoutScan.Scan(AddressOf Disable)
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty Edit value gives White; a non-empty but non-numeric one leaves EditColor as it was.
    ''' An empty Lock value gives AliceBlue. Numeric values are ARGB integers: for example -16777216
    ''' gives opaque black.
    ''' </summary>
    Public Shared Sub GetSettings(ByRef EditColor As Drawing.Color, ByRef LockColor As Drawing.Color, ByRef bDoubleClick As Boolean)
        Dim EditColorValue As String = DataFile.GetKeyValue("Colors", "Edit", "")
        If EditColorValue = String.Empty Then EditColor = Drawing.Color.White Else If IsNumeric(EditColorValue) Then EditColor = Drawing.Color.FromArgb(EditColorValue)
        Dim LockColorValue As String = DataFile.GetKeyValue("Colors", "Lock", "")
        If LockColorValue = String.Empty Then LockColor = Drawing.Color.AliceBlue Else LockColor = Drawing.Color.FromArgb(LockColorValue)
        Dim DoubleClickValue As String = DataFile.GetKeyValue("Command", "DoubleClick", "1")
        ' The DoubleClick default "1" converts to 1 and then to True; a stored "0" gives False.
        bDoubleClick = CInt(DoubleClickValue)
    End Sub

    ''' <summary>
    ''' Has no registration check, unlike Unlock, so locking always goes ahead.
    ''' </summary>
    Public Sub Lock(ByVal text As String)

        LayoutScan.Scan(AddressOf Disable)
        Dim actView As CurrentView.ViewType = CurrentView.GetCurrentView()
        AddonCommandUnlockMode.AddToolbarIcon(actView)
        AddonCommandLockMode.RemoveToolbarIcon(actView)

    End Sub

    ''' <summary>
    ''' Called by LayoutScan.Scan for each control. The detail panel and tab pages get only event
    ''' hooks. Known field control types are disabled and tinted, and unnamed buttons are disabled.
    ''' All errors are swallowed, so an unexpected control is simply left alone.
    ''' </summary>
    Public Sub Disable(ByVal ctrl As System.Windows.Forms.Control)
        ' Set on every visited control, so after a scan bEnabled reflects the last mode applied.
        ' Layout_DoubleClick and Button_EnabledChanged read it.
        bEnabled = False
        ' Hooking Invalidated on the panel is what lets a repaint lead to a timed rescan through
        ' Ctrl_Invalidated and Timer_Tick.
        If ctrl.Name = "PanelDetail" Then
            RemoveHandler ctrl.DoubleClick, AddressOf Layout_DoubleClick
            If DoubleClick Then AddHandler ctrl.DoubleClick, AddressOf Layout_DoubleClick
            RemoveHandler ctrl.Invalidated, AddressOf Ctrl_Invalidated
            AddHandler ctrl.Invalidated, AddressOf Ctrl_Invalidated
        ElseIf TypeOf ctrl Is System.Windows.Forms.TabPage Then
            RemoveHandler ctrl.DoubleClick, AddressOf Layout_DoubleClick
            If DoubleClick Then AddHandler ctrl.DoubleClick, AddressOf Layout_DoubleClick
        Else

            Try
                ' Field types are matched by full type name, so a control of any other type falls
                ' through to the Button check.
                If ctrl.GetType.ToString = "Act.UI.PickList.NuPicklistControl" OrElse _
                   ctrl.GetType.ToString = "Act.UI.PickList.CompanyPickListControl" OrElse _
                   ctrl.GetType.ToString = "Act.UI.PickList.GroupPickListControl" OrElse _
                   ctrl.GetType.ToString = "Act.Framework.ComponentModel.ContactPictureBox" OrElse _
                   ctrl.GetType.ToString = "Act.Framework.ComponentModel.ContactMemoControl" OrElse _
                   ctrl.GetType.ToString = "Act.Framework.ComponentModel.ContactCheckBox" OrElse _
                   ctrl.GetType.ToString = "Act.Framework.ComponentModel.CompanyPictureBox" OrElse _
                   ctrl.GetType.ToString = "Act.Framework.ComponentModel.CompanyMemoControl" OrElse _
                   ctrl.GetType.ToString = "Act.Framework.ComponentModel.CompanyCheckBox" OrElse _
                   ctrl.GetType.ToString = "Act.Framework.ComponentModel.GroupPictureBox" OrElse _
                   ctrl.GetType.ToString = "Act.Framework.ComponentModel.GroupMemoControl" OrElse _
                   ctrl.GetType.ToString = "Act.Framework.ComponentModel.GroupCheckBox" Then
                    Try
                        ctrl.Controls(1).Enabled = False
                    Catch ex As Exception
                    End Try
                    Try
                        ' Late binding through CObj lets the code read descriptor and capability
                        ' members that the Control type does not expose.
                        With CObj(ctrl)
                            Try
                                If .GetType.ToString = "Act.UI.PickList.NuPicklistControl" Then
                                    ' A contact picklist whose field descriptor name contains
                                    ' COMPANYNAME keeps its first child enabled. If reading the
                                    ' descriptor throws, the first child is disabled anyway.
                                    If .ContactFieldDescriptor.Name.ToString.IndexOf("COMPANYNAME") = -1 Then ctrl.Controls(0).Enabled = False
                                Else
                                    ctrl.Controls(0).Enabled = False
                                End If
                            Catch ex As Exception
                                ctrl.Controls(0).Enabled = False
                            End Try
                        End With
                    Catch ex As Exception
                        ' Reached when the first child cannot be disabled, for example when there
                        ' is none; the whole field control is disabled instead.
                        ctrl.Enabled = False
                    End Try
                    ctrl.BackColor = LockBackColor
                    ' Email or URL contact fields, and group or company fields whose descriptor
                    ' type is 6, get a Go button so their value can still be used while locked.
                    If ctrl.GetType.ToString = "Act.UI.PickList.NuPicklistControl" Then
                        With CObj(ctrl)
                            If .CanEditEmail OrElse .CanEditURL Then AddGoButtonToField(ctrl)
                        End With
                    ElseIf ctrl.GetType.ToString = "Act.UI.PickList.GroupPickListControl" Then
                        With CObj(ctrl)
                            If .GroupFieldDescriptor.Actfieldtype = 6 Then AddGoButtonToField(ctrl)
                        End With
                    ElseIf ctrl.GetType.ToString = "Act.UI.PickList.CompanyPickListControl" Then
                        With CObj(ctrl)
                            If .CompanyFieldDescriptor.Actfieldtype = 6 Then AddGoButtonToField(ctrl)
                        End With
                    End If
                ElseIf TypeOf ctrl Is Button Then
                    ' Unnamed buttons are disabled. The EnabledChanged hook lets Button_EnabledChanged disable them
                    ' again if something re-enables them while locked.
                    If ctrl.Name = "" Then
                        ctrl.Enabled = False
                        RemoveHandler ctrl.EnabledChanged, AddressOf Button_EnabledChanged
                        AddHandler ctrl.EnabledChanged, AddressOf Button_EnabledChanged
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Keeps hooked buttons disabled while the last scan was a Disable scan; once an Enable scan
    ''' has run, re-enabling them is allowed.
    ''' </summary>
    Private Sub Button_EnabledChanged(ByVal Sender As Object, ByVal e As EventArgs)
        If bEnabled = False Then Sender.enabled = False
    End Sub
    ''' <summary>
    ''' Unregistered users must answer Yes on the trial form, or the layout stays locked.
    ''' </summary>
    Public Sub Unlock(ByVal text As String)
        If Not ThisAddon.IsCurrentlyRegistered Then
            Dim FormTrial As New FormTrial
            If FormTrial.ShowDialog <> System.Windows.Forms.DialogResult.Yes Then Exit Sub
        End If

        LayoutScan.Scan(AddressOf Enable)
        Dim actView As CurrentView.ViewType = CurrentView.GetCurrentView()
        AddonCommandLockMode.AddToolbarIcon(actView)
        AddonCommandUnlockMode.RemoveToolbarIcon(actView)

    End Sub
    ''' <summary>
    ''' Mirror of Disable for edit mode. Its type list also names record manager selectors and
    ''' accessor composites, which Disable leaves alone. A field's first child is enabled if it can
    ''' be; otherwise the whole control is enabled.
    ''' </summary>
    Public Sub Enable(ByVal ctrl As System.Windows.Forms.Control)
        bEnabled = True
        Try
            If ctrl.GetType.ToString = "Act.UI.PickList.NuPicklistControl" OrElse _
               ctrl.GetType.ToString = "Act.UI.PickList.CompanyPickListControl" OrElse _
               ctrl.GetType.ToString = "Act.UI.PickList.GroupPickListControl" OrElse _
               ctrl.GetType.ToString = "Act.Framework.ComponentModel.ContactPictureBox" OrElse _
               ctrl.GetType.ToString = "Act.Framework.ComponentModel.ContactMemoControl" OrElse _
               ctrl.GetType.ToString = "Act.Framework.ComponentModel.ContactCheckBox" OrElse _
               ctrl.GetType.ToString = "Act.Framework.ComponentModel.CompanyPictureBox" OrElse _
               ctrl.GetType.ToString = "Act.Framework.ComponentModel.CompanyMemoControl" OrElse _
               ctrl.GetType.ToString = "Act.Framework.ComponentModel.CompanyCheckBox" OrElse _
               ctrl.GetType.ToString = "Act.Framework.ComponentModel.GroupPictureBox" OrElse _
               ctrl.GetType.ToString = "Act.Framework.ComponentModel.GroupMemoControl" OrElse _
               ctrl.GetType.ToString = "Act.Framework.ComponentModel.GroupCheckBox" OrElse _
               ctrl.GetType.ToString = "Act.Framework.ComponentModel.ContactRecordManagerSelector" OrElse _
               ctrl.GetType.ToString = "Act.Framework.ComponentModel.CompanyRecordManagerSelector" OrElse _
               ctrl.GetType.ToString = "Act.Framework.ComponentModel.GroupRecordManagerSelector" OrElse _
               ctrl.GetType.ToString = "Act.Framework.ComponentModel.ContactAccesorComposite" OrElse _
               ctrl.GetType.ToString = "Act.Framework.ComponentModel.CompanyAccesorComposite" OrElse _
               ctrl.GetType.ToString = "Act.Framework.ComponentModel.GroupAccesorComposite" Then
                Try
                    ctrl.Controls(1).Enabled = True
                Catch ex As Exception
                End Try
                Try
                    ctrl.Controls(0).Enabled = True
                Catch ex As Exception
                    ctrl.Enabled = True
                End Try
                ctrl.BackColor = EditBackColor
                ' For picklists with email or URL editing, the Go button is hidden again and the
                ' text part is re-enabled.
                If ctrl.GetType.ToString = "Act.UI.PickList.NuPicklistControl" OrElse _
                   ctrl.GetType.ToString = "Act.UI.PickList.GroupPickListControl" OrElse _
                   ctrl.GetType.ToString = "Act.UI.PickList.CompanyPickListControl" Then
                    With CObj(ctrl)
                        If .CanEditEmail OrElse .CanEditURL Then RemoveGoButtonToField(ctrl)
                    End With
                End If
            ElseIf TypeOf ctrl Is Button Then
                ' This named button and the unnamed buttons are re-enabled and unhooked from Button_EnabledChanged.
                If ctrl.Name = "ButtonDetailGoWebPage" OrElse ctrl.Name = "" Then
                    ctrl.Enabled = True
                    RemoveHandler ctrl.EnabledChanged, AddressOf Button_EnabledChanged
                End If
            End If
        Catch exp As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Expects the text part as the first child and the button as the second. The button's Tag
    ''' keeps the field text as it was when locked, and Go reads it from there.
    ''' </summary>
    Private Sub AddGoButtonToField(ByVal ctrl As System.Windows.Forms.Control)
        ctrl.Controls(0).Enabled = False
        ctrl.Controls(0).BackColor = LockBackColor
        ctrl.Controls(1).Enabled = True
        ctrl.Controls(1).Tag = ctrl.Controls(0).Text
        ' The hidden state marks a button not yet converted. Text and the Click hook are set only
        ' then, and the hook is removed before it is added so it is never attached twice.
        If ctrl.Controls(1).Visible = False Then
            ctrl.Controls(1).Visible = True
            ctrl.Controls(1).Text = "Go"
            RemoveHandler ctrl.Controls(1).Click, AddressOf Go
            AddHandler ctrl.Controls(1).Click, AddressOf Go
        End If
    End Sub
    ''' <summary>
    ''' Undoes AddGoButtonToField. Refresh repaints the field with the edit colour at once.
    ''' </summary>
    Private Sub RemoveGoButtonToField(ByVal ctrl As System.Windows.Forms.Control)
        ctrl.Controls(0).Enabled = True
        ctrl.Controls(0).BackColor = EditBackColor
        If ctrl.Controls(1).Visible Then
            ctrl.Controls(1).Visible = False
            RemoveHandler ctrl.Controls(1).Click, AddressOf Go
        End If
        ctrl.Refresh()
    End Sub

    ''' <summary>
    ''' An empty tag does nothing. A tag containing "@" is treated as an email and anything else as
    ''' a web address. Every error is swallowed.
    ''' </summary>
    Public Sub Go(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender.tag <> String.Empty Then
            If sender.tag.ToString.Contains("@") Then
                Try
                    If ACTAPPL.UIEmailManager.CanEmail Then
                        ' The draft is made for the current contact, not for the text held in the
                        ' tag.
                        ACTAPPL.UIEmailManager.CreateEmailDraft(ACTAPPL.ApplicationState.CurrentContact, "")
                    End If
                Catch ex As Exception

                End Try
            Else
                Try
                    Dim address As Uri = Nothing
                    If TryGetWebAddress(sender.tag.ToString, address) Then
                        System.Diagnostics.Process.Start(address.AbsoluteUri)
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only for an absolute http or https address, placed in address.
    ''' </summary>
    Private Shared Function TryGetWebAddress(ByVal value As String, ByRef address As Uri) As Boolean
        value = value.Trim()
        ' A bare host name gains an http prefix, so a value typed without a scheme still parses as
        ' an absolute address.
        If Not value.Contains("://") Then value = "http://" & value
        If Not Uri.TryCreate(value, UriKind.Absolute, address) Then Return False
        ' Addresses that parse but use another scheme, such as ftp, are rejected, so Process.Start
        ' is only given web addresses.
        Return address.Scheme = Uri.UriSchemeHttp OrElse address.Scheme = Uri.UriSchemeHttps
    End Function

End Class
