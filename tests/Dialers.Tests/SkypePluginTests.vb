' 135 SkypePlugin: dial buttons beside the phone fields (and the Skype-name field), a click calls
' the number or the name by a skype:, Tel: or Lync15: link (in the trial), the record-history window
' after a call, and the right-click menu (advanced options, About).
Imports Microsoft.Win32

''' <summary>
''' Exercises the plug-in that dials through skype:, Tel: and Lync15: links. The constructor clears
''' its keys, rescans and empties the call log; each test then links the dial program under every
''' link it expects. Click merges DialersHost.Trial with any extra answers, so the trial window is
''' passed by pressing Try, and it returns the names of the windows that opened. Settings go to the
''' current-user key through SetSetting. Because a click reads them when it dials, most tests need
''' no rescan after changing them.
''' </summary>
<Collection("Dialers")>
Public Class SkypePluginTests
    Private ReadOnly Host As DialersHost
    Private ReadOnly Plugin As Type = DialersHost.PluginType("Fenmelix.SkypePlugin.Plugin")
    Private Const Key As String = "Software\Fenmelix\Skype Plugin for ACT!\Application"

    Public Sub New(ByVal host As DialersHost)
        Me.Host = host
        Registry.CurrentUser.DeleteSubKeyTree(Key, False)
        Registry.LocalMachine.DeleteSubKeyTree(Key, False)
        DialersHost.CallShared(Plugin, "ScanLayout", 5)
        DialersHost.Calls(0)
    End Sub

    Private Sub SetSetting(ByVal name As String, ByVal value As String)
        Registry.CurrentUser.CreateSubKey(Key).SetValue(name, value)
    End Sub

    ''' <summary>Clicks a dial button, trying the add-on when the trial window asks; the other windows
    ''' that open are answered as given.</summary>
    Private Function Click(ByVal button As Button, ParamArray others() As KeyValuePair(Of String, Action(Of Form))) As List(Of String)
        ' Dictionary.Add throws on a duplicate key, so the extra answers must not name FormTrial
        ' or FormTrialSubscription again.
        Dim answers = DialersHost.Trial()
        For Each o In others
            answers.Add(o.Key, o.Value)
        Next
        Return Dialogs.Answer(Sub()
                                  button.PerformClick()
                                  ' The window a call opens after a delay is answered too.
                                  DialersHost.Pump(If(others.Length > 0, 800, 0))
                              End Sub, answers)
    End Function

    <Fact>
    Public Sub DialButtonStandsBesideEachPhoneFieldOnce()
        ' A second scan must leave just one button beside the phone box; Single fails if the
        ' rescan adds another.
        DialersHost.CallShared(Plugin, "ScanLayout", 5)
        Dim button = Host.DialButtons().Single()
        Dim box = Host.PhoneBox()
        ' The button's Tag holds the FieldControl it belongs to, and the control's parent is the
        ' phone box.
        Assert.Same(box, CType(button.Tag, Fenmelix.ACTExpo.FieldControl).Control.Parent)
        Assert.Equal(box.Right + 5, button.Left)
        Assert.Equal(box.Bottom, button.Bottom)
        ' The button is at least 21 pixels wide.
        Assert.True(button.Width >= 21)
    End Sub

    <Fact>
    Public Sub ClickCallsTheNumberBySkypeWithItsCountryCode()
        DialersHost.Expect("skype:+14805550101")
        Click(Host.DialButtons().Single())
        Assert.Equal({"skype:+14805550101"}, DialersHost.Calls())
    End Sub

    <Fact>
    Public Sub LeadingZeroIsDroppedOnlyWhenAsked()
        ' The number is "+44 020 7946 0003". By default the zero after the country code is
        ' dropped, giving +442079460003; with RemoveZero at "0" it is kept, giving +4402079460003.
        Dim old = Host.SetPhone("+44 020 7946 0003")
        Try
            DialersHost.Expect("skype:+442079460003")
            ' Both links are set up so that either result records a call; the assertions then tell
            ' which one was dialled.
            DialersHost.Expect("skype:+4402079460003")
            Click(Host.DialButtons().Single())
            Assert.Equal({"skype:+442079460003"}, DialersHost.Calls())
            ' The next click reads the new value with no rescan.
            SetSetting("RemoveZero", "0")
            Click(Host.DialButtons().Single())
            Assert.Equal({"skype:+4402079460003"}, DialersHost.Calls())
        Finally
            Host.SetPhone(old)
        End Try
    End Sub

    <Fact>
    Public Sub SkypeForBusinessCallsByTelAndNamesByLync()
        SetSetting("SkypeForBusiness", "1")
        ' Naming a field as the Skype-name field and rescanning adds a second button beside that
        ' field.
        SetSetting("SkypeNameField1", "TBL_CONTACT.EMAIL")
        DialersHost.CallShared(Plugin, "ScanLayout", 5)
        Dim buttons = Host.DialButtons()
        ' Each link the buttons might open is set up, so a wrong choice records the wrong link
        ' instead of nothing.
        For Each link In {"Tel:+14805550101", "Lync15:chris@example.com", "skype:chris@example.com"}
            DialersHost.Expect(link)
        Next
        Assert.Equal(2, buttons.Count)
        ' Tag is late-bound here; the phone button is the one whose control is a
        ' PhoneNumberEditor.
        Click(buttons.Single(Function(b) TypeOf b.Tag.Control Is Act.Framework.ComponentModel.PhoneNumberEditor))
        ' In business mode a number is dialled by a Tel: link.
        Assert.Equal({"Tel:+14805550101"}, DialersHost.Calls())
        Click(buttons.Single(Function(b) TypeOf b.Tag.Control IsNot Act.Framework.ComponentModel.PhoneNumberEditor))
        ' In business mode a name is dialled by a Lync15: link.
        Assert.Equal({"Lync15:chris@example.com"}, DialersHost.Calls())
        ' Turning business mode off changes the link on the next click without a rescan.
        SetSetting("SkypeForBusiness", "0")
        Click(buttons.Single(Function(b) TypeOf b.Tag.Control IsNot Act.Framework.ComponentModel.PhoneNumberEditor))
        Assert.Equal({"skype:chris@example.com"}, DialersHost.Calls())
    End Sub

    <Fact>
    Public Sub RecordHistoryOrANoteOpensAfterTheCall()
        SetSetting("CreateHistory", "1")
        SetSetting("HistoryWindowDelay", "100")
        DialersHost.Expect("skype:+14805550101")
        ' Passing an extra answer also makes Click pump 800 ms, long enough for the window delayed
        ' by 100 ms.
        Dim seen = Click(Host.DialButtons().Single(), New KeyValuePair(Of String, Action(Of Form))("NuRecordHistoryDialog", Sub(f) f.Close()))
        Assert.Equal({"skype:+14805550101"}, DialersHost.Calls())
        ' The trial window of this add-on is FormTrialSubscription, and it opens before the
        ' history window.
        Assert.Equal({"FormTrialSubscription", "NuRecordHistoryDialog"}, seen)
        SetSetting("CreateHistory", "0")
        ' With CreateHistory off and CreateNote on, a note window opens instead of the history
        ' window.
        SetSetting("CreateNote", "1")
        seen = Click(Host.DialButtons().Single(), New KeyValuePair(Of String, Action(Of Form))("NuInsertNoteDialog", Sub(f)
                                                                                                                   Dialogs.Find(Of TextBox)(f, "textBox").Text = "Called about the renewal"
                                                                                                                   Dialogs.Find(Of Button)(f, "okButton").PerformClick()
                                                                                                               End Sub))
        Assert.Equal({"FormTrialSubscription", "NuInsertNoteDialog"}, seen)
        Assert.Equal({"skype:+14805550101"}, DialersHost.Calls())
        Dim notes = Host.App.ActFramework.Notes.GetNotes(Nothing, Host.App.ApplicationState.CurrentContact, Nothing, True)
        ' The text typed in the note window is saved as a note on the current contact.
        Assert.Contains("Called about the renewal", notes.Cast(Of Act.Framework.Notes.Note)().Select(Function(n) n.NoteText))
    End Sub

    <Fact>
    Public Sub RightClickOffersOptionsThatMoveTheButtonsAndAbout()
        Dim button = Host.DialButtons().Single()
        Dialogs.Raise(button, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 2, 2, 0))
        Dim items = button.ContextMenu.MenuItems.Cast(Of MenuItem)().ToList()
        ' The menu has three entries: options, a separator and About.
        Assert.Equal({"Advanced Options...", "-", "About..."}, items.Select(Function(i) i.Text))
        Dialogs.Answer(Sub() items(0).PerformClick(), New Dictionary(Of String, Action(Of Form)) From {
            {"frmAdvancedOptions", Sub(f)
                                       Dialogs.Find(Of TextBox)(f, "txtGap").Text = "12"
                                       ' Unchecking chkZero stores RemoveZero as "0".
                                       Dialogs.Find(Of CheckBox)(f, "chkZero").Checked = False
                                       Dialogs.Find(Of CheckBox)(f, "chkAllUsers").Checked = False
                                       Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                                   End Sub}})
        Assert.Equal("12", Registry.CurrentUser.OpenSubKey(Key).GetValue("ButtonGap"))
        Assert.Equal("0", Registry.CurrentUser.OpenSubKey(Key).GetValue("RemoveZero"))
        ' The buttons move to the new gap of 12.
        Assert.Equal(Host.PhoneBox().Right + 12, Host.DialButtons().Single().Left)
        ' Index 2 skips the separator and opens the About window.
        Assert.Equal({"FormAboutSubscription"}, Dialogs.Answer(Sub() items(2).PerformClick(), New Dictionary(Of String, Action(Of Form)) From {{"FormAboutSubscription", Sub(f) f.Close()}}))
    End Sub

    <Fact>
    Public Sub OptionsRefuseAGapThatIsNoNumber()
        Dim button = Host.DialButtons().Single()
        Dialogs.Raise(button, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 2, 2, 0))
        Dim seen = Dialogs.Answer(Sub() button.ContextMenu.MenuItems(0).PerformClick(), New Dictionary(Of String, Action(Of Form)) From {
            {"frmAdvancedOptions", Sub(f)
                                       Dialogs.Find(Of TextBox)(f, "txtGap").Text = "wide"
                                       Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                                   End Sub},
            {"MessageBoxForm", Sub(m) m.Close()}})
        Assert.Equal({"frmAdvancedOptions", "MessageBoxForm"}, seen)
        ' The null-conditional is needed because the key may not exist: the constructor deleted it
        ' and a refused gap writes nothing.
        Assert.Null(Registry.CurrentUser.OpenSubKey(Key)?.GetValue("ButtonGap"))
    End Sub
End Class
