' 024 EditMode: the detail layout locked after logon (its settings read from its ini file), the
' double-click toggle behind the trial window, re-locking on a record change, the Go buttons of
' e-mail and web fields while locked, and the settings window writing the ini file.
<Collection("EditMode")>
Public Class EditModeTests
    ''' <summary>
    ''' The EditMode collection shares one launcher, so the app, the plug-in and their lock state
    ''' carry over from test to test. Each test therefore starts by restoring the locked layout.
    ''' </summary>
    Private ReadOnly F As EditModeHost

    Public Sub New(ByVal fixture As EditModeHost)
        F = fixture
        ' Any repaint of the layout re-locks it a second later: that is let run out first.
        EditModeHost.Pump(1200)
        ' An earlier test may have left the layout unlocked. An enabled JOBTITLE text box shows
        ' this, and one double-click locks it again, so every test begins locked.
        If F.Box("JOBTITLE").Textbox.Enabled Then F.DoubleClickLayout()
    End Sub

    ''' <summary>
    ''' A field counts as locked only when its first child control is disabled and its background is
    ''' AliceBlue. The colours are compared as ARGB integers because Color equality also compares
    ''' the colour's name, and a colour set by value would not equal the named one.
    ''' </summary>
    Private Function Locked(ByVal column As String) As Boolean
        Dim box = F.Box(column)
        Return Not box.Controls(0).Enabled AndAlso box.BackColor.ToArgb() = Color.AliceBlue.ToArgb()
    End Function

    <Fact>
    Public Sub LocksTheDetailLayoutAfterLogon()
        Assert.True(Locked("JOBTITLE"))
        Assert.True(Locked("EMAIL"))
    End Sub

    ''' <summary>The captions of the contact detail toolbar's icons.</summary>
    Private Function Icons() As String()
        ' Looks the toolbar up by its command-bar name and returns each control's caption, so
        ' tests can check which mode icon is shown.
        Return F.App.Explorer.CommandBarCollection("Contact Detail Toolbar").ControlCollection.Select(Function(c) c.Caption).ToArray()
    End Function

    <Fact>
    Public Sub DoubleClickUnlocksAndLocksAgainWithTheOtherModesIcon()
        ' The layout starts locked, so only the unlock icon is offered. Each double-click swaps
        ' both the field state (White when editable) and which of the two icons is present.
        Assert.Contains("Switch to unlock mode", Icons())
        F.DoubleClickLayout()
        Assert.True(F.Box("JOBTITLE").Controls(0).Enabled)
        Assert.Equal(Color.White.ToArgb(), F.Box("JOBTITLE").BackColor.ToArgb())
        Assert.Contains("Switch to lock mode", Icons())
        Assert.DoesNotContain("Switch to unlock mode", Icons())
        F.DoubleClickLayout()
        Assert.True(Locked("JOBTITLE"))
        Assert.Contains("Switch to unlock mode", Icons())
        Assert.DoesNotContain("Switch to lock mode", Icons())
    End Sub

    <Fact>
    Public Sub ARepaintWhileUnlockedLocksAgainWithTheUnlockIcon()
        F.DoubleClickLayout()
        Assert.Contains("Switch to lock mode", Icons())
        ' Invalidating the detail panel forces a repaint. The 1500 ms pump outlasts the second
        ' after which a repaint re-locks the layout, so the asserts see the locked state and the
        ' unlock icon again.
        F.App.CurrentView.Controls.Find("PanelDetail", True)(0).Invalidate()
        EditModeHost.Pump(1500)
        Assert.True(Locked("JOBTITLE"))
        Assert.Contains("Switch to unlock mode", Icons())
        Assert.DoesNotContain("Switch to lock mode", Icons())
    End Sub

    <Fact>
    Public Sub UnlockEnablesTheUnnamedButtonsTheLockDisabled()
        ' An unnamed button is added to the panel to see whether Lock disables it and the unlock
        ' enables it again. The Finally removes it, so later searches of the panel do not find it.
        Dim panel = F.App.CurrentView.Controls.Find("PanelDetail", True)(0), button As New Button
        panel.Controls.Add(button)
        Try
            ' Lock is called late-bound with an empty argument. The pump then lets it take effect
            ' before the button's state is read.
            F.EditMode.Lock("")
            EditModeHost.Pump(1200)
            Assert.False(button.Enabled)
            F.DoubleClickLayout()
            Assert.True(button.Enabled)
        Finally
            panel.Controls.Remove(button)
        End Try
    End Sub

    <Fact>
    Public Sub AnUnlockFromTheToolbarOutlastsItsTrialWindowAndTypingReachesTheFieldMonitor()
        Dim changed As New List(Of String)
        ' A trigger monitor collects the names of changed fields through ChangeEvent. The unlock
        ' here comes from the toolbar item rather than a double-click, and ModalWindows answers
        ' the trial window it opens.
        Dim monitor As New Fenmelix.Monitor.TriggerMonitor("EditMode.Tests")
        AddHandler monitor.ChangeEvent, Sub(ac) changed.Add(ac.Name)
        Dim toolbar = CType(F.App.Controls.Find("ViewToolbar", True)(0), ToolStrip)
        ModalWindows.Answer(Sub() toolbar.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Switch to unlock mode").PerformClick())
        ' Past the second after which a repaint of the layout re-locks it.
        EditModeHost.Pump(1500)
        Dim title = F.Box("JOBTITLE"), before = title.Text
        Assert.True(title.Textbox.Enabled)
        Try
            ' Focusing the field, changing its text and moving focus to EMAIL is the sequence
            ' after which the change must be reported as TBL_CONTACT.JOBTITLE. Each short pump
            ' lets the focus events run.
            title.Textbox.Focus() : EditModeHost.Pump(50)
            title.Textbox.Text = "CEO"
            F.Box("EMAIL").Textbox.Focus() : EditModeHost.Pump(50)
            Assert.Contains("TBL_CONTACT.JOBTITLE", changed)
        Finally
            ' The old value is written straight back to the current contact, so later tests see
            ' the original job title.
            F.App.ApplicationState.CurrentContact.Fields("TBL_CONTACT.JOBTITLE", True) = before
        End Try
    End Sub

    <Fact>
    Public Sub ARecordChangeLocksTheLayoutAgain()
        F.DoubleClickLayout()
        Assert.True(F.Box("JOBTITLE").Controls(0).Enabled)
        ' Making another record (by id) the current contact must lock the layout again at once,
        ' with no pump in between.
        Dim other = F.App.ActFramework.Contacts.GetContactsByID(Nothing, {New Guid("c0000000-0000-4000-8000-000000000002")})(0)
        F.App.ApplicationState.CurrentContact = other
        Assert.True(Locked("JOBTITLE"))
    End Sub

    <Fact>
    Public Sub EmailAndWebFieldsGetGoButtonsWhileLocked()
        Dim email = F.Box("EMAIL"), web = F.Box("WEBSITE"), title = F.Box("JOBTITLE")
        ' While locked, the EMAIL and WEBSITE boxes have a second child, a visible Go button whose
        ' Tag is the field's text. JOBTITLE has only its editor. Clicking Go on the e-mail field
        ' adds one draft, the contact's full name followed by a bar.
        Assert.True(email.Controls(1).Visible AndAlso web.Controls(1).Visible)
        Assert.Equal("Go", email.Controls(1).Text)
        Assert.Equal(email.Text, email.Controls(1).Tag)
        Assert.Equal(1, title.Controls.Count)
        Dim drafts = F.App.UIEmailManager.Drafts.Count
        CType(email.Controls(1), Button).PerformClick()
        Assert.Equal(F.App.ApplicationState.CurrentContact.FullName & "|", F.App.UIEmailManager.Drafts.Last())
        Assert.Equal(drafts + 1, F.App.UIEmailManager.Drafts.Count)
        ' After the unlock, the e-mail editor is enabled and its Go button is hidden.
        F.DoubleClickLayout()
        Assert.True(email.Controls(0).Enabled)
        Assert.False(email.Controls(1).Visible)
    End Sub

    ''' <summary>Runs the settings window, toggling the double-click box before OK.</summary>
    Private Sub ToggleDoubleClickSetting()
        ' The settings window opens behind the trial window, so the answer clicks Try first. It
        ' then flips chkDoubleClick and presses OK. Calling this twice puts the setting back.
        EditModeHost.Answer(Sub() F.EditMode.ShowInterface(""),
                            Sub(w)
                                If w.Name = "FormTrial" Then
                                    CType(w.Controls.Find("btnTry", True)(0), Button).PerformClick()
                                ElseIf w.Name = "frmInterface" Then
                                    Dim box = CType(w.Controls.Find("chkDoubleClick", True)(0), CheckBox)
                                    box.Checked = Not box.Checked
                                    CType(w.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                End If
                            End Sub)
        EditModeHost.Pump(300)
    End Sub

    <Fact>
    Public Sub SettingsAreWrittenToTheIniFileAndDoubleClickCanBeTurnedOff()
        ToggleDoubleClickSetting()
        Try
            ' With double-click turned off, the ini file holds DoubleClick=0, the lock colour as
            ' its ARGB integer, and Edit=-1. A double-click then leaves the layout locked.
            Dim ini = IO.File.ReadAllText(F.IniFile)
            Assert.Contains("DoubleClick=0", ini)
            Assert.Contains("Lock=" & Color.AliceBlue.ToArgb(), ini)
            Assert.Contains("Edit=-1", ini)
            F.DoubleClickLayout()
            Assert.True(Locked("JOBTITLE"))
        Finally
            ' The Finally toggles the setting back, so the ini file shows DoubleClick=1 and a
            ' double-click unlocks again. The next test's constructor re-locks the layout.
            ToggleDoubleClickSetting()
        End Try
        Assert.Contains("DoubleClick=1", IO.File.ReadAllText(F.IniFile))
        F.DoubleClickLayout()
        Assert.True(F.Box("JOBTITLE").Controls(0).Enabled)
    End Sub

    <Fact>
    Public Sub AboutRefusesATypedSerialNumber()
        ' opened makes the About item be clicked only on the settings window's first pass. refused
        ' is set once a message box appears after the typed code is submitted, and it lets a later
        ' pass close the settings window.
        Dim opened = False, refused = False
        EditModeHost.Answer(Sub() F.EditMode.ShowInterface(""),
                            Sub(w)
                                If w.Name = "FormTrial" Then
                                    CType(w.Controls.Find("btnTry", True)(0), Button).PerformClick()
                                ElseIf w.Name = "frmInterface" AndAlso Not opened Then
                                    opened = True
                                    ' Mono's Find does not search drop-down items; the click is posted, as Mono's
                                    ' timer does not tick again while its handler runs.
                                    Dim items = w.MainMenuStrip.Items.OfType(Of ToolStripMenuItem)()
                                    Dim about = items.Concat(items.SelectMany(Function(i) i.DropDownItems.OfType(Of ToolStripMenuItem)())).Single(Function(i) i.Name = "mnuAbout")
                                    w.BeginInvoke(New Action(AddressOf about.PerformClick))
                                ElseIf w.Name = "frmInterface" AndAlso refused Then
                                    w.Close()
                                ElseIf w.Name = "FormAboutReg" Then
                                    w.Controls.Find("txtCode", True)(0).Text = "1234567890"
                                    CType(w.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                ElseIf w.GetType().Name = "MessageBoxForm" Then
                                    refused = True
                                    w.Close()
                                End If
                            End Sub)
        Assert.True(refused)
        ' The registration info, read late-bound from the ThisAddon field, must still report the
        ' add-on as unregistered.
        Assert.False(CBool(F.EditMode.GetType().GetField("ThisAddon").GetValue(Nothing).RegistrationInfo.Registered))
    End Sub
End Class
