' Adds a dial button beside every phone-number field in the host's current view and, when it is
' clicked, builds a number from the record or from the field text and hands it to a configured
' dialer. ScanLayout places the buttons and stores each FieldControl in the button's Tag.
' But_click and the right-click menu both lead into ProcessClick, which either calls MakeCall
' directly or, when history creation is on, first opens the new-history dialog. In that second
' path the number and phone type wait in the shared curNumber and curPhoneType fields until
' WinMonitor_WindowOpen sees the dialog and AddTimer inserts a timer and then calls MakeCall,
' which clears both fields. TimerFinished later types a rounded duration into the dialog, and all
' settings come from DataFile, which exists only after logon.
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ApplicationSettings
Imports Fenmelix.ACTExpo.Files
Imports Act.UI.History

Partial Friend Class Plugin
    Implements Act.UI.IPlugin

    ''' <summary>
    ''' Host application captured in OnLoad; it is shared so the shared click, menu and timer
    ''' handlers can reach the current view and record.
    ''' </summary>
    Public Shared WithEvents ACTAPPL As Act.UI.ActApplication

    Public Shared AddonCommandInterface As ACTExpo.Command

    Shared HasShownTrial As Boolean

    Private WithEvents LayoutMonitor As ActMonitoring.LayoutDesignerMonitor
    Private WithEvents LayoutChangeMonitor As ActMonitoring.LayoutChangeMonitor
    Private WithEvents LayoutChangeTimer As New System.Windows.Forms.Timer

    ''' <summary>
    ''' One flag per table type, indexed by GetTableTypeFromView; a true entry stops
    ''' ACTAPP_ViewLoaded from rescanning that view, and closing the layout designer clears entries
    ''' 1 to 4 so the buttons are rebuilt.
    ''' </summary>
    Private Shared ButtonsShown(4) As Boolean

    Private Shared WithEvents OpenHistoryTimer As System.Windows.Forms.Timer

    ''' <summary>
    ''' Number waiting to be dialed while the history dialog opens; MakeCall sets it back to Nothing
    ''' when it runs to its normal end.
    ''' </summary>
    Shared curNumber As String = Nothing
    Shared actyName As String = "Call"
    Shared actyResult As String = Nothing

    ''' <summary>
    ''' Shared add-on descriptor; its Registration, ApplicationSettings and Name supply access
    ''' checks, settings lookup and message-box titles throughout.
    ''' </summary>
    Public Shared ThisAddon As New ACTExpo.FenmelixAddon("Universal Dialer Plugin for ACT!", 268, ACTExpo.FenmelixAddon.ActVersion.ACT2015, "", "", 14)

    Friend Shared AppSettingsLocation As ACTExpo.ApplicationSettings.Location
    ''' <summary>
    ''' Recreated on every click that creates history; only WinMonitor_WindowOpen listens to it.
    ''' </summary>
    Friend Shared WithEvents WinMonitor As ActWinMonitoring.OpenWindowsMonitor

    ''' <summary>
    ''' Recorded at logon; when the HistoryWindowFix DLL is present in the Plugins folder,
    ''' WinMonitor_WindowOpen skips its extra down-arrow key on older host versions.
    ''' </summary>
    Shared bHistoryWindowFixDLLExists As Boolean


    Public Shared DataFile As ACTExpo.Files.OldIniFile
    Public Shared Log As ACTExpo.Files.TraceLog

    ''' <summary>
    ''' Dialer type paired with curNumber for the deferred call that AddTimer makes.
    ''' </summary>
    Shared curPhoneType As PhoneConfigurationType

    ''' <summary>
    ''' References into the open new-history dialog, captured by WinMonitor_WindowOpen and used by
    ''' AddTimer, TimerFinished and the duration handlers.
    ''' </summary>
    Shared schForm As NuRecordHistoryDialog
    Shared ltTable As System.Windows.Forms.TableLayoutPanel
    Shared curHistory As Act.Framework.Histories.History

    Shared cboActivity As System.Windows.Forms.ComboBox
    Shared cboDuration As System.Windows.Forms.ComboBox
    Shared lbTimer As System.Windows.Forms.Label

    ''' <summary>
    ''' Timer control inserted into the history dialog; its Timer_Finished event drives
    ''' TimerFinished.
    ''' </summary>
    Shared expoTimer As ExpoTimer

    ''' <summary>
    ''' Runs before any logon, so it only wires the AfterLogon hook, the global exception handlers
    ''' and the registration; DataFile and the monitors are not created until ACTAPP_AfterLogon, and
    ''' a failure here is shown rather than passed to the host.
    ''' </summary>
    Public Sub OnLoad(ByVal actApp As Act.UI.ActApplication) Implements Act.UI.IPlugin.OnLoad

        Try

            ACTAPPL = actApp

            AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon

            Dim er As New ACTExpo.ErrorHandler(ThisAddon)

            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf er.UnhandledException
            AddHandler Application.ThreadException, AddressOf er.GlobalExceptionControl

            ThisAddon.Registration = New ACTExpo.Registration.AddonRegistration(ACTAPPL, ThisAddon, New Byte(15) {}, New Byte(7) {})
        Catch ex As Exception
            ACTExpo.GlobalError.ShowError(ThisAddon, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on each logon. ViewLoaded and BeforeLogoff are subscribed here so that
    ''' ACTAPP_BeforeLogoff can remove them and the next logon adds them only once; assigning the
    ''' WithEvents monitor fields activates their Handles clauses.
    ''' </summary>
    Private Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As System.EventArgs)

        ThisAddon.Registration.InitializationAfterLogon()

        AddHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded
        AddHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff

        LayoutMonitor = New ActMonitoring.LayoutDesignerMonitor

        LayoutChangeMonitor = New ActMonitoring.LayoutChangeMonitor(ACTAPPL)

        ' Only the existence of the file is checked; the result gates the down-arrow key sent in
        ' WinMonitor_WindowOpen.
        Dim dllHistoryFix As New IO.FileInfo(Application.StartupPath & "\Plugins\Fenmelix.HistoryWindowFix.dll")
        bHistoryWindowFixDLLExists = dllHistoryFix.Exists

        ' Every handler that reads DataFile depends on this line having run, so button scanning
        ' and clicks work only after logon.
        DataFile = New OldIniFile(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATA_PATH, AppSettingsLocation) & "\Settings.ini")
        Log = New TraceLog(ThisAddon, "Trace.log", ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LOG))

    End Sub

    ''' <summary>
    ''' Ignores its arguments, which lets LayoutMonitor_LayoutDesignerClose call it with Nothing. A
    ''' view is scanned only when its generic type is PhoneView, and only once per table type until
    ''' its ButtonsShown flag is cleared; ButtonGap defaults to 5 pixels.
    ''' </summary>
    Private Sub ACTAPP_ViewLoaded(ByVal Sender As Object, ByVal e As Act.UI.ViewEventArgs)

        Dim gvt As ACTExpo.ACTFunctions.GenericViewType = ACTExpo.ACTFunctions.GetCurrentViewGenericType(ACTAPPL)
        If gvt = ACTFunctions.GenericViewType.PhoneView Then
            Dim ti As Integer = ACTFunctions.GetTableTypeFromView(ACTAPPL)
            If ButtonsShown(ti) = False Then
                ScanLayout(CInt(DataFile.GetKeyValue(Settings.ButtonSection, Settings.ButtonGap, "5")))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Once the layout designer closes, the old buttons may no longer match the layout, so the
    ''' flags are cleared and the current view is rescanned at once.
    ''' </summary>
    Private Sub LayoutMonitor_LayoutDesignerClose() Handles LayoutMonitor.LayoutDesignerClose
        For i As Integer = 1 To 4
            ButtonsShown(i) = False
        Next i
        ACTAPP_ViewLoaded(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Removes the two handlers added in ACTAPP_AfterLogon; the AfterLogon handler from OnLoad
    ''' stays, so a later logon re-adds them exactly once.
    ''' </summary>
    Private Sub ACTAPP_BeforeLogoff(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveHandler ACTAPPL.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff
        RemoveHandler ACTAPPL.ViewLoaded, AddressOf ACTAPP_ViewLoaded

        ThisAddon.Registration.ResetUser()
    End Sub

    Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnload

    End Sub

    ''' <summary>
    ''' Left click uses the dialer type stored as LeftButtonAction (default 0) and the FieldControl
    ''' that ScanLayout put in the button's Tag.
    ''' </summary>
    Private Shared Sub But_click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim control_Phone As FieldControl = TryCast(sender.tag, FieldControl)

        Dim curoption As PhoneConfigurationType = CType(CInt(DataFile.GetKeyValue(Settings.ButtonSection, Settings.LeftButtonAction, "0")), PhoneConfigurationType)

        ProcessClick(control_Phone, curoption)

    End Sub

    Private Shared Sub Menu_Click(but As Button, phType As PhoneConfigurationType)
        Dim control_Phone As FieldControl = TryCast(but.Tag, FieldControl)

        ProcessClick(control_Phone, phType)
    End Sub

    ''' <summary>
    ''' Builds the number and decides how to dial. Nothing happens unless registration reports
    ''' cleared access, fc is set and its control has a parent; that parent is what gets read, the
    ''' same control ScanLayout positions the button against.
    ''' </summary>
    Private Shared Sub ProcessClick(fc As FieldControl, phType As PhoneConfigurationType)
        If (Not ThisAddon.Registration.HasUserClearedAccess()) Then
            Exit Sub
        End If

        If Not fc Is Nothing Then
            Dim c As System.Windows.Forms.Control = TryCast(fc.Control, Control)

            If Not c Is Nothing Then
                Try
                    c = c.Parent
                Catch ex As Exception
                End Try
            End If

            If Not c Is Nothing Then

                Dim bDialCountry As Boolean
                Dim bDoNotDialZero As Boolean


                ' Each dialer type has its own section for DialCountry and DoNotDialZero, both
                ' defaulting to on; a type not listed here leaves both False and falls through to
                ' text extraction.
                Select Case phType
                    Case PhoneConfigurationType.none
                        System.Windows.Forms.MessageBox.Show("You need to set up your button first!" & vbCrLf &
                                         "Right-click the button and choose Preferences...", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub

                    Case PhoneConfigurationType.magicJack

                        Log.Write("Type: magicJack")

                        bDialCountry = CBool(DataFile.GetKeyValue(Settings.MagicJackConfigSection, Settings.DialCountry, "1"))
                        bDoNotDialZero = CBool(DataFile.GetKeyValue(Settings.MagicJackConfigSection, Settings.DoNotDialZero, "1"))

                    Case PhoneConfigurationType.Skype

                        Log.Write("Type: Skype")

                        bDialCountry = CBool(DataFile.GetKeyValue(Settings.SkypeConfigSection, Settings.DialCountry, "1"))
                        bDoNotDialZero = CBool(DataFile.GetKeyValue(Settings.SkypeConfigSection, Settings.DoNotDialZero, "1"))

                    Case PhoneConfigurationType.SoftPhone1

                        Log.Write("Type: SoftPhone1")

                        bDialCountry = CBool(DataFile.GetKeyValue(Settings.SoftPhone1ConfigSection, Settings.DialCountry, "1"))
                        bDoNotDialZero = CBool(DataFile.GetKeyValue(Settings.SoftPhone1ConfigSection, Settings.DoNotDialZero, "1"))

                    Case PhoneConfigurationType.SoftPhone2

                        Log.Write("Type: SoftPhone2")

                        bDialCountry = CBool(DataFile.GetKeyValue(Settings.SoftPhone2ConfigSection, Settings.DialCountry, "1"))
                        bDoNotDialZero = CBool(DataFile.GetKeyValue(Settings.SoftPhone2ConfigSection, Settings.DoNotDialZero, "1"))

                End Select

                Log.Write(String.Format("Dial country: {0}", bDialCountry.ToString))
                Log.Write(String.Format("Do Not Dial Zero: {0}", bDoNotDialZero.ToString))

                ' With DialCountry on, the number comes from the stored phone value rather than
                ' the display text. Example: CountryCode 44 and RawNumber 02071234567 give
                ' 442071234567 with DoNotDialZero on, or 4402071234567 with it off.
                If bDialCountry Then

                    ' Late binding through Object reaches FieldDescriptor without knowing the
                    ' control's concrete type; a missing member is caught and then reported as no
                    ' access to the field.
                    Dim ctlObject As Object = c
                    Dim dbFieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
                    Try
                        dbFieldDescriptor = ctlObject.FieldDescriptor
                    Catch ex As Exception
                    End Try

                    If Not dbFieldDescriptor Is Nothing Then
                        Dim ph As Act.Framework.Phones.PhoneNumber = Nothing
                        Try
                            ph = dbFieldDescriptor.GetValue(ACTFunctions.GetCurrentRecord(ACTAPPL))
                        Catch ex As Exception
                        End Try
                        If Not ph Is Nothing Then
                            If bDoNotDialZero Then
                                ' Only one leading zero is removed, and an empty RawNumber is
                                ' skipped so Substring is never called on it.
                                If Not (ph.RawNumber = String.Empty) AndAlso ph.RawNumber.Substring(0, 1) = "0" Then
                                    ph.RawNumber = ph.RawNumber.Substring(1)
                                End If
                            End If

                            curNumber = ph.CountryCode & ph.RawNumber

                            Log.Write(String.Format("Country code: {0}", ph.CountryCode))
                            Log.Write(String.Format("Raw number: {0}", ph.RawNumber))

                        Else
                            System.Windows.Forms.MessageBox.Show("Unable to get phone number!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End If

                    Else
                        System.Windows.Forms.MessageBox.Show("Unable to get access to the field!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If

                Else
                    ' Without DialCountry, the displayed text is reduced to its digits, so a
                    ' country code is kept only if it is shown as digits.
                    curNumber = ExtractPhoneNumber(c.Text)
                End If

                ' ExtractPhoneNumber returns Nothing when it finds no digit, and Visual Basic
                ' compares Nothing as equal to an empty string, so that case reaches the no-number
                ' message.
                If curNumber <> String.Empty Then

                    Log.Write(String.Format("Extracted number: {0}", curNumber))

                    ' CreateHistory defaults to 1. In that mode the call is not placed here: the
                    ' number and type are parked in shared fields, a timer opens the history
                    ' dialog, and AddTimer places the call once the dialog is detected.
                    If DataFile.GetKeyValue(Settings.GeneralSection, Settings.CreateHistory, "1") = "1" Then
                        curPhoneType = phType
                        ' A new monitor is created on every click, and its handler is removed
                        ' when an edit-history window opens or when a later click replaces it.
                        If WinMonitor IsNot Nothing Then
                            RemoveHandler WinMonitor.WindowOpen, AddressOf WinMonitor_WindowOpen
                            WinMonitor.Dispose()
                        End If
                        WinMonitor = New ActWinMonitoring.OpenWindowsMonitor
                        AddHandler WinMonitor.WindowOpen, AddressOf WinMonitor_WindowOpen

                        ' A 1 ms timer defers the menu command until this click handler has
                        ' returned; the monitor is already listening, so the dialog's opening is
                        ' not missed.
                        OpenHistoryTimer = New System.Windows.Forms.Timer
                        OpenHistoryTimer.Interval = 1
                        OpenHistoryTimer.Enabled = True
                        AddHandler OpenHistoryTimer.Tick, AddressOf OpenHistoryTimer_Tick

                    Else
                        MakeCall(curNumber, phType)
                    End If
                Else
                    MessageBox.Show("There is no number to call!", ThisAddon.Name)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads the dial settings for the type, optionally prepends the prefix, strips spaces and
    ''' sends the number out by the chosen call method. Example: prefix 9 with UsePrefix on turns
    ''' 4420 7123 4567 into 9442071234567. An empty number skips dispatch but still resets the
    ''' shared fields; the Exit Sub paths do not reset them.
    ''' </summary>
    Private Shared Sub MakeCall(ByVal phNumber As String, ByVal phType As PhoneConfigurationType)

        Dim phUsePrefix As Boolean
        Dim phPrefix As String = Nothing

        Dim phProgram As String = Nothing
        Dim phArgs As String = Nothing

        Dim bDialCountry As Boolean

        Dim phOption As PhoneCallType

        Dim bSkypeBusiness As Boolean

        If Not phNumber = String.Empty Then

            ' PhoneConfigurationType.magicJack always dials by command line with '/callto [#]' as
            ' arguments, and PhoneConfigurationType.Skype always uses the Skype branch; the two
            ' SoftPhone types read their call method from settings, defaulting to 1.
            Select Case phType
                Case PhoneConfigurationType.none
                    System.Windows.Forms.MessageBox.Show("You need to set up your button first!" & vbCrLf &
                                         "Right-click the button and choose Preferences...", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub


                Case PhoneConfigurationType.magicJack
                    phOption = PhoneCallType.CommandLine
                    phProgram = DataFile.GetKeyValue(Settings.MagicJackConfigSection, Settings.ProgramPath)
                    phArgs = "/callto [#]"
                    phPrefix = DataFile.GetKeyValue(Settings.MagicJackConfigSection, Settings.Prefix)
                    phUsePrefix = CBool(DataFile.GetKeyValue(Settings.MagicJackConfigSection, Settings.UsePrefix))
                    bDialCountry = CBool(DataFile.GetKeyValue(Settings.MagicJackConfigSection, Settings.DialCountry))

                Case PhoneConfigurationType.Skype
                    phOption = PhoneCallType.Skype
                    phPrefix = DataFile.GetKeyValue(Settings.SkypeConfigSection, Settings.Prefix)
                    phUsePrefix = CBool(DataFile.GetKeyValue(Settings.SkypeConfigSection, Settings.UsePrefix))
                    bDialCountry = CBool(DataFile.GetKeyValue(Settings.SkypeConfigSection, Settings.DialCountry))
                    bSkypeBusiness = (DataFile.GetKeyValue(Settings.SkypeConfigSection, Settings.SkypeBusiness, "1") = "1")

                Case PhoneConfigurationType.SoftPhone1
                    phOption = CType(CInt(DataFile.GetKeyValue(Settings.SoftPhone1ConfigSection, Settings.PhoneCallType, "1")), PhoneCallType)
                    phProgram = DataFile.GetKeyValue(Settings.SoftPhone1ConfigSection, Settings.ProgramPath)
                    phArgs = DataFile.GetKeyValue(Settings.SoftPhone1ConfigSection, Settings.Args)
                    phPrefix = DataFile.GetKeyValue(Settings.SoftPhone1ConfigSection, Settings.Prefix)
                    phUsePrefix = CBool(DataFile.GetKeyValue(Settings.SoftPhone1ConfigSection, Settings.UsePrefix))
                    bDialCountry = CBool(DataFile.GetKeyValue(Settings.SoftPhone1ConfigSection, Settings.DialCountry))

                Case PhoneConfigurationType.SoftPhone2
                    phOption = CType(CInt(DataFile.GetKeyValue(Settings.SoftPhone2ConfigSection, Settings.PhoneCallType, "1")), PhoneCallType)
                    phProgram = DataFile.GetKeyValue(Settings.SoftPhone2ConfigSection, Settings.ProgramPath)
                    phArgs = DataFile.GetKeyValue(Settings.SoftPhone2ConfigSection, Settings.Args)
                    phPrefix = DataFile.GetKeyValue(Settings.SoftPhone2ConfigSection, Settings.Prefix)
                    phUsePrefix = CBool(DataFile.GetKeyValue(Settings.SoftPhone2ConfigSection, Settings.UsePrefix))
                    bDialCountry = CBool(DataFile.GetKeyValue(Settings.SoftPhone2ConfigSection, Settings.DialCountry))

            End Select

            Log.Write(String.Format("Use prefix: {0}", phUsePrefix.ToString))
            Log.Write(String.Format("Prefix: {0}", phPrefix))

            If phUsePrefix Then
                phNumber = phPrefix & phNumber
            End If

            ' Spaces are removed after the prefix is added, so spaces inside the prefix are
            ' dropped as well.
            phNumber = phNumber.Replace(" ", "")

            Log.Write(String.Format("Calling: {0}", phNumber))

            ' The URI-scheme branches pass the string to the shell's registered handler through
            ' Process.Start; on failure they show the error and return before the shared fields
            ' are reset.
            Select Case phOption

                Case PhoneCallType.CallTo
                    Try
                        System.Diagnostics.Process.Start("callto:" & phNumber)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "You might want to check your configuration. Right-click one of the phone buttons and choose Advanced Options...", ThisAddon.Name)
                        Exit Sub
                    End Try


                Case PhoneCallType.Sip
                    Try
                        System.Diagnostics.Process.Start("sip:" & phNumber)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "You might want to check your configuration. Right-click one of the phone buttons and choose Advanced Options...", ThisAddon.Name)
                        Exit Sub
                    End Try

                Case PhoneCallType.Tel
                    Try
                        System.Diagnostics.Process.Start("tel:" & phNumber)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "You might want to check your configuration. Right-click one of the phone buttons and choose Advanced Options...", ThisAddon.Name)
                        Exit Sub
                    End Try

                Case PhoneCallType.Clipboard
                    Try
                        Clipboard.SetText(phNumber)
                    Catch ex As Exception
                        MessageBox.Show("Unable to send the number to clipboard!" & vbCrLf & vbCrLf & "You might want to check your configuration. Right-click one of the phone buttons and choose Advanced Options...", ThisAddon.Name)
                        Exit Sub
                    End Try

                ' Each sub-branch tries one URI scheme and falls back to a second only if
                ' Process.Start throws; the SkypeBusiness setting defaults to 1.
                Case PhoneCallType.Skype

                    If bSkypeBusiness Then

                        Try
                            System.Diagnostics.Process.Start("tel:" & phNumber & "?call")
                            Log.Write("tel:" & phNumber & "?call")
                        Catch ex As Exception
                            Try
                                System.Diagnostics.Process.Start("Lync15:" & phNumber & "?call")
                                Log.Write("Lync15:" & phNumber & "?call")
                            Catch ex2 As Exception
                                MessageBox.Show("Unable to send the phone number to Skype for Business. Make sure the Skype for Business program is installed on this computer.", ThisAddon.Name)
                                Exit Sub
                            End Try
                        End Try

                    Else

                        Try
                            System.Diagnostics.Process.Start("skype:" & phNumber & "?call")
                            Log.Write("skype:" & phNumber & "?call")
                        Catch ex As Exception
                            Try
                                System.Diagnostics.Process.Start("Tel:" & phNumber & "?call")
                                Log.Write("Tel:" & phNumber & "?call")
                            Catch ex2 As Exception
                                MessageBox.Show("Unable to send the phone number to Skype. Make sure the Skype program is installed on this computer.", ThisAddon.Name)
                                Exit Sub
                            End Try
                        End Try

                    End If


                ' Every '[#]' in the argument template is replaced by the number, so '/callto [#]'
                ' becomes '/callto 442071234567'.
                Case PhoneCallType.CommandLine

                    Try

                        phArgs = phArgs.Replace("[#]", phNumber)
                        System.Diagnostics.Process.Start(phProgram, phArgs)

                    Catch ex As Exception
                        MessageBox.Show(ex.Message & vbCrLf & vbCrLf & "You might want to check your configuration. Right-click one of the phone buttons and choose Advanced Options...", ThisAddon.Name)
                        Exit Sub
                    End Try

            End Select

        End If


        ' Clearing here ends the handoff begun in ProcessClick, so a later AddTimer cannot dial a
        ' stale number.
        curNumber = Nothing
        curPhoneType = PhoneConfigurationType.none

    End Sub


    ''' <summary>
    ''' Rebuilt on each right mouse-down and assigned as the button's ContextMenu, so the menu
    ''' reflects current settings when it opens. The menu's Tag holds the button and each dial
    ''' item's Tag holds its PhoneConfigurationType, which DialMenu_Click reads back.
    ''' </summary>
    Private Shared Sub But_Mousedown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Dim cm As New System.Windows.Forms.ContextMenu
            Dim but As Button = TryCast(sender, Button)

            If Not but Is Nothing Then
                cm.Tag = but

                Dim mnuMagicJack As New MenuItem("Dial using magicJack")
                Dim mnuSkype As New MenuItem("Dial using Skype")

                Dim mnuPhone1 As New MenuItem("Dial using " & DataFile.GetKeyValue(Settings.SoftPhone1ConfigSection, Settings.Name, "SoftPhone 1"))
                Dim mnuPhone2 As New MenuItem("Dial using " & DataFile.GetKeyValue(Settings.SoftPhone2ConfigSection, Settings.Name, "SoftPhone 2"))

                Dim mnuSep1 As New MenuItem("-")

                Dim mnuOptions As New MenuItem("Preferences...")

                Dim mnuSep2 As New MenuItem("-")

                Dim mnuAbout As New MenuItem("About...")

                AddHandler mnuOptions.Click, AddressOf mnuOptions_Click
                AddHandler mnuAbout.Click, AddressOf mnuAbout_Click

                ' RightButtonMenus is searched for the integer value of each type converted to
                ' text; the separator is added only when the string is not empty.
                Dim menus As String = DataFile.GetKeyValue(Settings.ButtonSection, Settings.RightButtonMenus)

                If menus.Contains(CInt(PhoneConfigurationType.magicJack)) Then
                    cm.MenuItems.Add(mnuMagicJack)
                    mnuMagicJack.Tag = PhoneConfigurationType.magicJack
                    AddHandler mnuMagicJack.Click, AddressOf DialMenu_Click

                End If

                If menus.Contains(CInt(PhoneConfigurationType.Skype)) Then
                    cm.MenuItems.Add(mnuSkype)
                    mnuSkype.Tag = PhoneConfigurationType.Skype
                    AddHandler mnuSkype.Click, AddressOf DialMenu_Click

                End If

                If menus.Contains(CInt(PhoneConfigurationType.SoftPhone1)) Then
                    cm.MenuItems.Add(mnuPhone1)
                    mnuPhone1.Tag = PhoneConfigurationType.SoftPhone1
                    AddHandler mnuPhone1.Click, AddressOf DialMenu_Click

                End If

                If menus.Contains(CInt(PhoneConfigurationType.SoftPhone2)) Then
                    cm.MenuItems.Add(mnuPhone2)
                    mnuPhone2.Tag = PhoneConfigurationType.SoftPhone2
                    AddHandler mnuPhone2.Click, AddressOf DialMenu_Click

                End If

                If Not menus = String.Empty Then
                    cm.MenuItems.Add(mnuSep1)
                End If

                cm.MenuItems.Add(mnuOptions)
                cm.MenuItems.Add(mnuSep2)
                cm.MenuItems.Add(mnuAbout)
                but.ContextMenu = cm
            End If
        End If
    End Sub

    ''' <summary>
    ''' sender is the clicked MenuItem; its Parent is the ContextMenu whose Tag is the button, so
    ''' the click dials that button's field with the item's type.
    ''' </summary>
    Private Shared Sub DialMenu_Click(sender As Object, e As EventArgs)
        Menu_Click(sender.Parent.Tag, CType(sender.tag, PhoneConfigurationType))
    End Sub

    ''' <summary>
    ''' Once preferences are confirmed, the buttons are rebuilt so that a changed gap or other
    ''' settings take effect.
    ''' </summary>
    Private Shared Sub mnuOptions_Click(sender As Object, e As EventArgs)
        Dim frm As New frmPreferences

        Dim dr As DialogResult = frm.ShowDialog()

        If dr = DialogResult.OK Then
            ScanLayout(CInt(DataFile.GetKeyValue(Settings.ButtonSection, Settings.ButtonGap, "5")))
        End If
    End Sub

    Private Shared Sub mnuAbout_Click(sender As Object, e As EventArgs)
        ThisAddon.Registration.ShowAboutWindow()
    End Sub


    ''' <summary>
    ''' Layout changes arrive before the view settles, so the rescan waits LayoutScanDelay
    ''' milliseconds (default 2000) on LayoutChangeTimer.
    ''' </summary>
    Private Sub LayoutChangeMonitor_LayoutChanged(sender As Object, e As ActMonitoring.LayoutChangeMonitorEventArgs) Handles LayoutChangeMonitor.LayoutChanged

        LayoutChangeTimer.Interval = CInt(DataFile.GetKeyValue(Settings.GeneralSection, Settings.LayoutScanDelay, "2000"))
        LayoutChangeTimer.Enabled = True
        LayoutChangeTimer.Tag = e.ViewType

    End Sub

    ''' <summary>
    ''' The timer is disabled first so that each wait yields a single rescan.
    ''' </summary>
    Private Sub LayoutChangeTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LayoutChangeTimer.Tick
        LayoutChangeTimer.Enabled = False

        If LayoutChangeTimer IsNot Nothing Then
            ScanLayout(CInt(DataFile.GetKeyValue(Settings.ButtonSection, Settings.ButtonGap, "5")))
        End If


    End Sub

    ''' <summary>
    ''' Runs once per click because it disables itself; it opens the new-history dialog through the
    ''' host's recordhistory command, which WinMonitor is waiting for.
    ''' </summary>
    Private Shared Sub OpenHistoryTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        OpenHistoryTimer.Enabled = False
        Try
            Command.ClickMenuItem("act-ui://recordhistory", ACTAPPL)
        Catch ex As Exception
            MessageBox.Show("Unable to open the New History window!", ThisAddon.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps only characters that IsNumeric accepts, so '(555) 123-4567' gives '5551234567'; an
    ''' empty input, or one with no digits, returns Nothing.
    ''' </summary>
    Private Shared Function ExtractPhoneNumber(ByVal Raw As String) As String
        Dim s As String = Nothing

        If Raw <> String.Empty Then
            For Each c As Char In Raw
                If IsNumeric(c) Then
                    s = s & c
                End If
            Next
        End If
        Return s
    End Function

    ''' <summary>
    ''' Removes every button named QuickDialer from the current view so repeated scans do not stack
    ''' buttons, then adds one to the right of each phone-number editor's container. Example: a
    ''' container 18 high with Right 300, Bottom 120 and Gap 5 gets a 21x21 button at Left 305, Top
    ''' 99; a container 30 high gets 30x30 at Top 90.
    ''' </summary>
    Friend Shared Sub ScanLayout(ByVal Gap As Integer)

        Dim lst As List(Of Object) = SearchLayout.ControlsByName("QuickDialer", ACTAPPL.CurrentView)

        If Not lst Is Nothing Then

            For Each oldButton As Object In lst
                CType(oldButton.Parent, System.Windows.Forms.Control).Controls.Remove(oldButton)
                Dim oldBut As Button = TryCast(oldButton, Button)
                If oldBut IsNot Nothing Then
                    If oldBut.BackgroundImage IsNot Nothing Then oldBut.BackgroundImage.Dispose()
                    oldBut.Dispose()
                End If
            Next
        End If

        Dim lstControls As List(Of FieldControl) = SearchLayout.FieldControlsByType("Act.Framework.ComponentModel.PhoneNumberEditor", ACTAPPL.CurrentView)

        If Not lstControls Is Nothing Then

            For Each desc As FieldControl In lstControls

                Dim but As New System.Windows.Forms.Button

                but.FlatStyle = FlatStyle.Popup
                but.Name = "QuickDialer"
                but.BackgroundImageLayout = ImageLayout.Stretch
                but.Text = ""
                ' The image is a manifest resource named from the assembly's simple name, which is
                ' the part of FullName before the first comma.
                but.BackgroundImage = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0) & ".phone_small1.png"))

                Dim top As Integer
                Dim size As Integer


                Dim x As Control = TryCast(desc.Control, Control)

                If Not x Is Nothing Then
                    Try
                        x = x.Parent

                    Catch ex As Exception
                    End Try

                End If

                If Not x Is Nothing Then

                    If x.Height < 21 Then
                        size = 21
                    Else
                        size = x.Height
                    End If

                    top = x.Bottom - size

                    but.Size = New System.Drawing.Size(size, size)
                    but.Left = x.Right + Gap
                    but.Top = top
                    ' Tag carries the FieldControl to But_click and Menu_Click; BringToFront keeps
                    ' the button above the other controls in the same parent.
                    but.Tag = desc
                    AddHandler but.Click, AddressOf But_click
                    AddHandler but.MouseDown, AddressOf But_Mousedown

                    x.Parent.Controls.Add(but)


                    but.BringToFront()


                End If
            Next

            ' Marked whenever the editor search returned a list, even an empty one.
            ButtonsShown(ACTFunctions.GetTableTypeFromView(ACTAPPL)) = True

        End If

    End Sub

    ''' <summary>
    ''' Reacts only to a NuRecordHistoryDialog and unsubscribes at once, so later dialogs are
    ''' ignored. The private editHistory field is read by reflection, and only when it is Nothing
    ''' are the combos located and AddTimer run, which is also where the call is placed.
    ''' </summary>
    Private Shared Sub WinMonitor_WindowOpen(ByVal sender As Object, ByVal e As ActWinMonitoring.EventOpenWindowsArgs)
        If e.TypeOfForm = ActWinMonitoring.EventOpenWindowsArgs.FormType.NuRecordHistoryDialog Then
            RemoveHandler WinMonitor.WindowOpen, AddressOf WinMonitor_WindowOpen

            schForm = CType(e.Form, NuRecordHistoryDialog)

            ltTable = TryCast(schForm.Controls(0), System.Windows.Forms.TableLayoutPanel)

            Dim fi As System.Reflection.FieldInfo = GetType(NuRecordHistoryDialog).GetField("editHistory", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.GetField)

            If Not fi Is Nothing Then
                curHistory = CType(fi.GetValue(schForm), Act.Framework.Histories.History)

                If curHistory Is Nothing Then
                    If Not ltTable Is Nothing Then

                        For Each cl As System.Windows.Forms.Control In ltTable.Controls
                            If cl.Name = "activityTypeComboBox" Then
                                cboActivity = CType(cl, System.Windows.Forms.ComboBox)
                                cboActivity.Focus()

                                ' On host versions below version.v17, and only when the
                                ' HistoryWindowFix DLL is absent, a down-arrow key is sent to the
                                ' focused activity combo.
                                If ACTFunctions.GetCurrentVersionOfACT(ACTAPPL) < ACTFunctions.version.v17 Then
                                    If Not bHistoryWindowFixDLLExists Then
                                        System.Windows.Forms.SendKeys.Send("{DOWN}")
                                    End If

                                End If

                                AddTimer()

                            ElseIf cl.Name = "durationCombo" Then
                                cboDuration = TryCast(cl, System.Windows.Forms.ComboBox)
                            End If
                        Next
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the label and the ExpoTimer to row 10, columns 2 and 3, of the dialog's first
    ''' TableLayoutPanel, each spanning two rows, and widens column 3 by 10 to fit. It needs ltTable
    ''' and the shared call fields set, and it dials last so the timer is in place before the call
    ''' starts.
    ''' </summary>
    Private Shared Sub AddTimer()
        System.Diagnostics.Debug.Print("Add Timer")
        lbTimer = New System.Windows.Forms.Label
        lbTimer.Text = "Timer:"

        ltTable.SetRowSpan(lbTimer, 2)
        lbTimer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        lbTimer.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Bottom
        ltTable.Controls.Add(lbTimer, 2, 10)


        expoTimer = New ExpoTimer
        expoTimer.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Bottom

        ltTable.SetRowSpan(expoTimer, 2)
        ltTable.ColumnStyles(3).Width += 10
        ltTable.Controls.Add(expoTimer, 3, 10)

        AddHandler expoTimer.Timer_Finished, AddressOf TimerFinished

        MakeCall(curNumber, curPhoneType)
    End Sub

    ''' <summary>
    ''' Rounds the elapsed time, divided by 60 into minutes, to whole multiples of the INTERVAL
    ''' setting. Example: with interval 15, 400 seconds is 0.44 intervals, giving 15 when
    ''' INTERVALSTARTED_COUNTED is true (ceiling) and 0 otherwise; Math.Round rounds halves to even,
    ''' so 1350 seconds (1.5 intervals) gives 30.
    ''' </summary>
    Private Shared Sub TimerFinished(sender As Object, e As TimerEventArgs)
        Dim intervalTime As Integer
        intervalTime = CInt(ThisAddon.ApplicationSettings.GetSetting(AppSettings.INTERVAL, Location.global))
        Dim intTotalTime As Integer

        If CBool(ThisAddon.ApplicationSettings.GetSetting(AppSettings.INTERVALSTARTED_COUNTED, Location.global)) Then
            intTotalTime = CInt(intervalTime * Math.Ceiling(e.ElapsedTime / 60 / intervalTime))
        Else
            intTotalTime = CInt(intervalTime * Math.Round(e.ElapsedTime / 60 / intervalTime))
        End If

        ' SendKeys types the value into the focused combo and TAB moves on; the red colouring
        ' marks the filled duration until the user clicks or opens the combo.
        If cboDuration IsNot Nothing Then
            cboDuration.Focus()
            System.Windows.Forms.SendKeys.Send(CStr(intTotalTime))
            System.Windows.Forms.SendKeys.Send("{TAB}")

            cboDuration.BackColor = Color.Red
            cboDuration.ForeColor = Color.White

            AddHandler cboDuration.MouseDown, AddressOf cboDuration_MouseDown
            AddHandler cboDuration.DropDown, AddressOf cboDuration_Dropdown
        End If
    End Sub

    Public Shared Sub cboDuration_MouseDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        cboDuration.BackColor = Color.White
        cboDuration.ForeColor = Color.Black

    End Sub


    Public Shared Sub cboDuration_Dropdown(sender As Object, e As EventArgs)
        Call cboDuration_MouseDown(sender, Nothing)
    End Sub

    ''' <summary>
    ''' Shows and restarts an existing timer, or builds one through AddTimer, which also dials
    ''' curNumber; focus then moves to the regarding box.
    ''' </summary>
    Private Shared Sub cboActivityType_SelectedIndexChanged(sender As Object, e As EventArgs)
        If expoTimer IsNot Nothing Then
            expoTimer.Visible = True
            expoTimer.RestartAfterReset()
            lbTimer.Visible = True
        Else
            AddTimer()
        End If

        If schForm IsNot Nothing Then
            For Each cl As System.Windows.Forms.Control In schForm.Controls(0).Controls
                If cl.Name = "regardingTextBox" Then
                    cl.Focus()
                    Exit For
                End If
            Next
        End If
    End Sub



End Class
