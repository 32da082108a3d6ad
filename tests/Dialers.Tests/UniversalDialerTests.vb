' 040 UniversalDialer: dial buttons beside the phone fields; a click refuses on this host version (the
' add-on is made for v17, the stand-in is 22), so the dialing and the call timer are tested behind
' that check, through the plug-in's own MakeCall and record-history handler; the number clean-up, the
' right-click menu, the preferences and the timer options.
Imports Microsoft.Win32
Imports Fenmelix.UniversalDialer

''' <summary>
''' Exercises the UniversalDialer plug-in. A click stops at a host-version check, so most tests call
''' its shared members by reflection: MakeCall for dialling, ExtractPhoneNumber for clean-up and the
''' window handler for the call timer. Per-method settings live in the plug-in's own data file, read
''' through its DataFile field. Timer options live in the registry. The constructor empties the data
''' file, clears the timer values, and writes "no prefix, dial the country code" for every method.
''' It also points the magicJack program at the dial program, rescans the layout and empties the
''' call log.
''' </summary>
<Collection("Dialers")>
Public Class UniversalDialerTests
    Private ReadOnly Host As DialersHost
    Private ReadOnly Plugin As Type = DialersHost.PluginType("Fenmelix.UniversalDialer.Plugin")
    Private Const Key As String = "Software\Fenmelix\Universal Dialer Plugin for ACT!\Application"
    Private ReadOnly DataFile As Fenmelix.ACTExpo.Files.OldIniFile

    Public Sub New(ByVal host As DialersHost)
        Me.Host = host
        ' The plug-in's own data-file object is read by reflection, so the tests write the same
        ' file the plug-in reads.
        DataFile = CType(DialersHost.SharedField(Plugin, "DataFile"), Fenmelix.ACTExpo.Files.OldIniFile)
        IO.File.Delete(DataFile.Filename)
        ' The file is deleted and then recreated empty, so keys written by earlier tests cannot
        ' leak in while the file still exists for the plug-in to read.
        IO.File.WriteAllText(DataFile.Filename, "")
        For Each v In {"Interval", "IntervalStartedCounted"}
            ' The False argument ignores a value that is already missing.
            Registry.CurrentUser.CreateSubKey(Key).DeleteValue(v, False)
        Next
        ' The way each method dials as the preferences window stores it: no prefix, the country code.
        For Each section In {"MagicJackConfig", "SkypeConfig", "SoftPhone1Config", "SoftPhone2Config"}
            DataFile.SetKeyValue(section, "UsePrefix", "0")
            DataFile.SetKeyValue(section, "DialCountry", "1")
        Next
        ' The magicJack entry runs the dial program, so its calls reach the log.
        DataFile.SetKeyValue("MagicJackConfig", "ProgramPath", DialersHost.Dial)
        DialersHost.CallShared(Plugin, "ScanLayout", 5)
        DialersHost.Calls(0)
    End Sub

    Private Sub MakeCall(ByVal number As String, ByVal method As PhoneConfigurationType)
        ' Calling MakeCall directly passes over the version check that stops a click.
        DialersHost.CallShared(Plugin, "MakeCall", number, method)
    End Sub

    Private Function RightClickMenu() As List(Of MenuItem)
        Dim button = Host.DialButtons().Single()
        ' A right-button press builds the context menu, which is read from the button afterwards.
        Dialogs.Raise(button, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 2, 2, 0))
        Return button.ContextMenu.MenuItems.Cast(Of MenuItem)().ToList()
    End Function

    Private Function Preferences() As MenuItem
        ' Single fails if the menu lacks exactly one Preferences entry.
        Return RightClickMenu().Single(Function(i) i.Text = "Preferences...")
    End Function

    <Fact>
    Public Sub DialButtonStandsBesideThePhoneField()
        Dim button = Host.DialButtons().Single()
        ' As with the other add-ons, the Tag's control sits inside the phone box and the button
        ' stands 5 pixels to its right.
        Assert.Same(Host.PhoneBox(), CType(button.Tag, Fenmelix.ACTExpo.FieldControl).Control.Parent)
        Assert.Equal(Host.PhoneBox().Right + 5, button.Left)
    End Sub

    <Fact>
    Public Sub ClickRefusesOnAnotherHostVersion()
        ' Even with a left-button action set, the click only reports and dials nothing.
        DataFile.SetKeyValue("ButtonConfig", "LeftButtonAction", "1")
        Dim seen = Dialogs.Answer(Sub() Host.DialButtons().Single().PerformClick(), New Dictionary(Of String, Action(Of Form)) From {{"MessageBoxForm", Sub(m) m.Close()}})
        Assert.Equal({"MessageBoxForm"}, seen)
        ' A 500 ms wait gives a late call time to reach the log before it is found empty.
        Assert.Empty(DialersHost.Calls(500))
    End Sub

    <Fact>
    Public Sub MagicJackRunsItsProgramWithThePrefixedNumber()
        MakeCall("14805550101", PhoneConfigurationType.magicJack)
        ' The program gets "/callto" and the number as it was passed.
        Assert.Equal({"dial /callto 14805550101"}, DialersHost.Calls())
        DataFile.SetKeyValue("MagicJackConfig", "UsePrefix", "1")
        DataFile.SetKeyValue("MagicJackConfig", "Prefix", "9 ")
        MakeCall("44 20 7946", PhoneConfigurationType.magicJack)
        ' The prefix "9 " and the number "44 20 7946" lose their spaces and are joined as
        ' "944207946".
        Assert.Equal({"dial /callto 944207946"}, DialersHost.Calls())
    End Sub

    <Fact>
    Public Sub SkypeCallsBySkypeOrByTelForBusiness()
        DialersHost.Expect("skype:14805550101?call")
        ' Both links are set up so that either setting records a call; the log shows which one was
        ' opened.
        DialersHost.Expect("tel:14805550101?call")
        DataFile.SetKeyValue("SkypeConfig", "SkypeBusiness", "0")
        MakeCall("14805550101", PhoneConfigurationType.Skype)
        Assert.Equal({"skype:14805550101?call"}, DialersHost.Calls())
        DataFile.SetKeyValue("SkypeConfig", "SkypeBusiness", "1")
        MakeCall("14805550101", PhoneConfigurationType.Skype)
        Assert.Equal({"tel:14805550101?call"}, DialersHost.Calls())
    End Sub

    <Fact>
    Public Sub SoftPhonesDialByTheirOwnWay()
        DialersHost.Expect("sip:14805550101")
        DialersHost.Expect("callto:14805550102")
        ' CStr of the enum stores its numeric value, which is how the data file holds the call
        ' type.
        DataFile.SetKeyValue("SoftPhone1Config", "PhoneCallType", CStr(PhoneCallType.Sip))
        MakeCall("14805550101", PhoneConfigurationType.SoftPhone1)
        Assert.Equal({"sip:14805550101"}, DialersHost.Calls())
        DataFile.SetKeyValue("SoftPhone2Config", "PhoneCallType", CStr(PhoneCallType.CallTo))
        MakeCall("14805550102", PhoneConfigurationType.SoftPhone2)
        Assert.Equal({"callto:14805550102"}, DialersHost.Calls())
        DataFile.SetKeyValue("SoftPhone2Config", "PhoneCallType", CStr(PhoneCallType.CommandLine))
        DataFile.SetKeyValue("SoftPhone2Config", "ProgramPath", DialersHost.Dial)
        ' The [#] in Args is replaced by the number, so "-n [#] -now" runs as "dial -n 14805550103
        ' -now".
        DataFile.SetKeyValue("SoftPhone2Config", "Args", "-n [#] -now")
        MakeCall("14805550103", PhoneConfigurationType.SoftPhone2)
        Assert.Equal({"dial -n 14805550103 -now"}, DialersHost.Calls())
        DataFile.SetKeyValue("SoftPhone2Config", "PhoneCallType", CStr(PhoneCallType.Clipboard))
        MakeCall("14805550104", PhoneConfigurationType.SoftPhone2)
        ' The Clipboard type puts the number on the clipboard instead of dialling.
        Assert.Equal("14805550104", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub AButtonNotSetUpSaysSoAndAMissingProgramIsReported()
        ' The none method reports in a message box rather than calling.
        Dim seen = Dialogs.Answer(Sub() MakeCall("14805550101", PhoneConfigurationType.none), New Dictionary(Of String, Action(Of Form)) From {{"MessageBoxForm", Sub(m) m.Close()}})
        Assert.Equal({"MessageBoxForm"}, seen)
        DataFile.SetKeyValue("MagicJackConfig", "ProgramPath", IO.Path.Combine(DialersHost.Run, "no-such-program"))
        seen = Dialogs.Answer(Sub() MakeCall("14805550101", PhoneConfigurationType.magicJack), New Dictionary(Of String, Action(Of Form)) From {{"MessageBoxForm", Sub(m) m.Close()}})
        Assert.Equal({"MessageBoxForm"}, seen)
        ' Neither the none method nor the missing program reached the log.
        Assert.Empty(DialersHost.Calls(300))
    End Sub

    <Fact>
    Public Sub NumberCleanUpKeepsTheDigitsOnly()
        ' Only the digits are kept, including the zero in brackets: "+44 (0) 20-7946 0003" becomes
        ' "4402079460003".
        Assert.Equal("4402079460003", DialersHost.CallShared(Plugin, "ExtractPhoneNumber", "+44 (0) 20-7946 0003"))
        ' Text with no digits, and empty text, give Nothing.
        Assert.Null(DialersHost.CallShared(Plugin, "ExtractPhoneNumber", "none"))
        Assert.Null(DialersHost.CallShared(Plugin, "ExtractPhoneNumber", ""))
    End Sub

    <Fact>
    Public Sub RightClickOffersTheMethodsChosenPreferencesAndAbout()
        ' The dial entries in the menu follow RightButtonMenus; the second one takes its title
        ' from SoftPhone2Config's Name.
        DataFile.SetKeyValue("ButtonConfig", "RightButtonMenus", "24")
        DataFile.SetKeyValue("SoftPhone2Config", "Name", "Desk phone")
        Assert.Equal({"Dial using Skype", "Dial using Desk phone", "-", "Preferences...", "-", "About..."}, RightClickMenu().Select(Function(i) i.Text))
        ' With an empty RightButtonMenus, only Preferences and About remain.
        DataFile.SetKeyValue("ButtonConfig", "RightButtonMenus", "")
        Dim items = RightClickMenu()
        Assert.Equal({"Preferences...", "-", "About..."}, items.Select(Function(i) i.Text))
        ' Index 2 skips the separator; About opens FormAboutReg.
        Assert.Equal({"FormAboutReg"}, Dialogs.Answer(Sub() items(2).PerformClick(), New Dictionary(Of String, Action(Of Form)) From {{"FormAboutReg", Sub(f) f.Close()}}))
    End Sub

    <Fact>
    Public Sub PreferencesAreStoredAndMoveTheButtons()
        Dim old = Host.DialButtons().Single()
        Dialogs.Answer(Sub() Preferences().PerformClick(), New Dictionary(Of String, Action(Of Form)) From {
            {"frmPreferences", Sub(f)
                                   ' Each control's name is the section and key it is saved under,
                                   ' joined by a dot.
                                   Dialogs.Find(Of TextBox)(f, "ButtonConfig.ButtonGap").Text = "9"
                                   Dialogs.Find(Of ComboBox)(f, "ButtonConfig.LeftButtonAction").SelectedIndex = 2
                                   Dialogs.Find(Of CheckBox)(f, "SkypeConfig.SkypeBusiness").Checked = False
                                   Dialogs.Find(Of TextBox)(f, "SoftPhone1Config.Args").Text = "/dial [#]"
                                   Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                               End Sub}})
        Assert.Equal("9", DataFile.GetKeyValue("ButtonConfig", "ButtonGap"))
        Assert.Equal("2", DataFile.GetKeyValue("ButtonConfig", "LeftButtonAction"))
        Assert.Equal("0", DataFile.GetKeyValue("SkypeConfig", "SkypeBusiness"))
        Assert.Equal("/dial [#]", DataFile.GetKeyValue("SoftPhone1Config", "Args"))
        ' The test never set CreateHistory, yet OK writes it as "1" in General from the window's
        ' own state.
        Assert.Equal("1", DataFile.GetKeyValue("General", "CreateHistory"))
        Assert.Equal(Host.PhoneBox().Right + 9, Host.DialButtons().Single().Left)
        ' The button it replaces is released, not left to pile up with each rescan.
        Assert.True(old.IsDisposed)
        Dim shown As String = Nothing
        Dialogs.Answer(Sub() Preferences().PerformClick(), New Dictionary(Of String, Action(Of Form)) From {
            {"frmPreferences", Sub(f) shown = Dialogs.Find(Of TextBox)(f, "ButtonConfig.ButtonGap").Text}})
        ' Reopening the window reads the stored gap back into the box.
        Assert.Equal("9", shown)
    End Sub

    <Fact>
    Public Sub PreferencesRefuseAGapThatIsNoNumber()
        Dim seen = Dialogs.Answer(Sub() Preferences().PerformClick(), New Dictionary(Of String, Action(Of Form)) From {
            {"frmPreferences", Sub(f)
                                   Dialogs.Find(Of TextBox)(f, "ButtonConfig.ButtonGap").Text = "wide"
                                   Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                               End Sub},
            {"MessageBoxForm", Sub(m) m.Close()}})
        Assert.Equal({"frmPreferences", "MessageBoxForm"}, seen)
        ' A refused gap leaves the key unwritten, and GetKeyValue then returns an empty string.
        Assert.Equal("", DataFile.GetKeyValue("ButtonConfig", "ButtonGap"))
    End Sub

    <Fact>
    Public Sub TimerOptionsAreStored()
        ' The timer options window opens from the Preferences window, so both are answered in a
        ' single Answer call.
        Dialogs.Answer(Sub() Preferences().PerformClick(), New Dictionary(Of String, Action(Of Form)) From {
            {"frmPreferences", Sub(f) Dialogs.Find(Of Button)(f, "btnTimerOptions").PerformClick()},
            {"frmTimerOptions", Sub(f)
                                    Dialogs.Find(Of NumericUpDown)(f, "NumericUpDown1").Value = 15
                                    Dialogs.Find(Of RadioButton)(f, "rbStartedCounted").Checked = True
                                    Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                                End Sub}})
        Assert.Equal("15", Registry.CurrentUser.OpenSubKey(Key).GetValue("Interval"))
        ' The timer settings go to the registry, not the data file; choosing rbStartedCounted
        ' stores "1".
        Assert.Equal("1", Registry.CurrentUser.OpenSubKey(Key).GetValue("IntervalStartedCounted"))
    End Sub

    ''' <summary>The record-history window with the call timer, as the plug-in's window handler fills it
    ''' for a click (behind the version check): the call is made, and the timer's end marks the duration
    ''' it fills (the keys it types there, SendKeys, don't arrive under Mono).</summary>
    <Fact>
    Public Sub RecordHistoryGetsACallTimerThatFillsTheDuration()
        ' A 6-second interval keeps the timer short.
        Registry.CurrentUser.CreateSubKey(Key).SetValue("Interval", "6")
        Plugin.GetField("curNumber", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).SetValue(Nothing, "14805550101")
        ' These fields hold the number and method that the handler dials when the window opens.
        Plugin.GetField("curPhoneType", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).SetValue(Nothing, PhoneConfigurationType.magicJack)
        ' The monitor a click starts, whose handler fills the window.
        Plugin.GetProperty("WinMonitor", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).SetValue(Nothing, New Fenmelix.ActWinMonitoring.OpenWindowsMonitor())
        Dim timer As ExpoTimer = Nothing
        Dim duration As ComboBox = Nothing
        ' The history window is opened through its menu command, as in the host.
        Dim seen = Dialogs.Answer(Sub() Fenmelix.ACTExpo.Command.ClickMenuItem("act-ui://recordhistory", Host.App), New Dictionary(Of String, Action(Of Form)) From {
            {"NuRecordHistoryDialog", Sub(f)
                                          ' The handler is called directly with the open form, the
                                          ' way the monitor would call it.
                                          DialersHost.CallShared(Plugin, "WinMonitor_WindowOpen", Nothing, New Fenmelix.ActWinMonitoring.EventOpenWindowsArgs(f))
                                          ' The handler places its timer inside tableLayoutPanel1
                                          ' of the history window.
                                          timer = f.Controls.Find("tableLayoutPanel1", True)(0).Controls.OfType(Of ExpoTimer)().Single()
                                          duration = Dialogs.Find(Of ComboBox)(f, "durationCombo")
                                          Dialogs.Find(Of Button)(timer, "btnStop").PerformClick()
                                          ' The 300 ms pump gives the stopped timer time to mark
                                          ' the duration box before the window is released.
                                          DialersHost.Pump(300)
                                      End Sub}})
        Assert.Equal({"NuRecordHistoryDialog"}, seen)
        ' Filling the window also made the call through the magicJack program.
        Assert.Equal({"dial /callto 14805550101"}, DialersHost.Calls())
        Assert.Equal(Color.Red, duration.BackColor)
    End Sub
End Class
