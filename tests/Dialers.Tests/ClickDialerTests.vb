' 016 ClickDialer: dial buttons beside the phone fields; a click in the trial dials the number by a
' callto: link and opens Record History after it; the trial and registration windows (no code
' registers it); the advanced options on a right click.
Imports Microsoft.Win32

''' <summary>
''' Exercises the click-dialer plug-in on the shared host's contact layout. The constructor clears
''' the add-on's settings in both registry hives and rescans the layout so that one dial button
''' exists. It then empties the call log and links the dial program under the callto: name that a
''' click opens. Click presses that button inside Dialogs.Answer, which answers each window by its
''' type name from the given map and returns the names of the windows that opened, in order. Calls
''' reads and then deletes the log, so each assertion sees only the calls made since the last read.
''' </summary>
<Collection("Dialers")>
Public Class ClickDialerTests
    Private ReadOnly Host As DialersHost
    Private ReadOnly Plugin As Type = DialersHost.PluginType("Fenmelix.ClickDialer.Plugin")
    Private Const Key As String = "Software\Fenmelix\Click Dialer\Application"

    Public Sub New(ByVal host As DialersHost)
        Me.Host = host
        ' The False argument keeps a missing key from throwing. Clearing both hives keeps settings
        ' written by earlier tests, whether per user or for all users, out of this one.
        Registry.CurrentUser.DeleteSubKeyTree(Key, False)
        Registry.LocalMachine.DeleteSubKeyTree(Key, False)
        DialersHost.CallShared(Plugin, "ScanLayout", 5)
        ' With a zero wait, Calls still pumps for 100 ms and then deletes any log an earlier test
        ' left, so the first assertion counts only this test's calls.
        DialersHost.Calls(0)
        ' Process.Start finds a program for the link only through this symlink in the run folder;
        ' without it a click dials nothing and Calls stays empty.
        DialersHost.Expect("callto:+14805550101")
    End Sub

    Private Function Click(ByVal answers As Dictionary(Of String, Action(Of Form))) As List(Of String)
        Return Dialogs.Answer(Sub()
                                  Host.DialButtons().Single().PerformClick()
                                  ' The record-history window opens only after HistoryWindowDelay,
                                  ' so 800 ms are pumped when it is expected; with 0 the do-loop
                                  ' still runs one DoEvents pass and one 10 ms sleep.
                                  DialersHost.Pump(If(answers.ContainsKey("NuRecordHistoryDialog"), 800, 0))
                              End Sub, answers)
    End Function

    Private Shared Sub TryIt(ByVal f As Form)
        Dialogs.Find(Of Button)(f, "btnTry").PerformClick()
    End Sub

    <Fact>
    Public Sub DialButtonStandsBesideThePhoneField()
        ' No ButtonGap is stored after the constructor, so the default gap of 5 applies: Left
        ' equals the box's Right plus 5.
        Assert.Equal(Host.PhoneBox().Right + 5, Host.DialButtons().Single().Left)
    End Sub

    <Fact>
    Public Sub ClickInTheTrialDialsByCalltoThenRecordHistory()
        Assert.Equal({"FormTrial"}, Click(New Dictionary(Of String, Action(Of Form)) From {{"FormTrial", AddressOf TryIt}}))
        Assert.Equal({"callto:+14805550101"}, DialersHost.Calls())
        ' These settings are written only after the first click, which is why that click opened no
        ' history window.
        Registry.CurrentUser.CreateSubKey(Key).SetValue("CreateHistory", "1")
        Registry.CurrentUser.CreateSubKey(Key).SetValue("HistoryWindowDelay", "100")
        Assert.Equal({"FormTrial", "NuRecordHistoryDialog"}, Click(New Dictionary(Of String, Action(Of Form)) From {{"FormTrial", AddressOf TryIt}, {"NuRecordHistoryDialog", Sub(f) f.Close()}}))
        ' The click with history turned on still records the call exactly once.
        Assert.Equal({"callto:+14805550101"}, DialersHost.Calls())
    End Sub

    <Fact>
    Public Sub TrialCancelledOrCodeRefusedDialsNothing()
        Assert.Equal({"FormTrial"}, Click(New Dictionary(Of String, Action(Of Form)) From {{"FormTrial", Sub(f) Dialogs.Find(Of Button)(f, "btnCancel").PerformClick()}}))
        Dim seen = Click(New Dictionary(Of String, Action(Of Form)) From {
            {"FormTrial", Sub(f) Dialogs.Find(Of Button)(f, "btnRegister").PerformClick()},
            {"FormAboutReg", Sub(f)
                                 ' The add-on refuses this code and reports it in a message box;
                                 ' no call follows.
                                 Dialogs.Find(Of TextBox)(f, "txtCode").Text = "1234567890"
                                 Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                             End Sub},
            {"MessageBoxForm", Sub(m) m.Close()}})
        Assert.Equal({"FormTrial", "FormAboutReg", "MessageBoxForm"}, seen)
        ' A 300 ms wait gives a late call time to reach the log; an empty result shows that
        ' neither the cancel nor the refused code dialled.
        Assert.Empty(DialersHost.Calls(300))
    End Sub

    <Fact>
    Public Sub OptionsStoreWhatChangedAndMoveTheButtons()
        Dim button = Host.DialButtons().Single()
        ' A right-button press fires the button's OnMouseDown, after which the test reads the
        ' button's ContextMenu.
        Dialogs.Raise(button, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 2, 2, 0))
        ' Starting at True makes the assertion below fail if the options handler never ran.
        Dim allUsers As Boolean = True
        Dialogs.Answer(Sub() button.ContextMenu.MenuItems(0).PerformClick(), New Dictionary(Of String, Action(Of Form)) From {
            {"frmAdvancedOptions", Sub(f)
                                       allUsers = Dialogs.Find(Of CheckBox)(f, "chkAllUsers").Checked
                                       Dialogs.Find(Of TextBox)(f, "txtGap").Text = "8"
                                       Dialogs.Find(Of CheckBox)(f, "chkHistory").Checked = True
                                       Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                                   End Sub}})
        ' The window opens with chkAllUsers unchecked, so settings go to the current user, which
        ' is the hive read next.
        Assert.False(allUsers)
        Dim stored = Registry.CurrentUser.OpenSubKey(Key)
        Assert.Equal("8", stored.GetValue("ButtonGap"))
        Assert.Equal("1", stored.GetValue("CreateHistory"))
        ' The delays were left as they were, so they are not written.
        Assert.Null(stored.GetValue("LayoutScanDelay"))
        ' After OK the buttons are laid out again with the new gap of 8, so Left becomes Right
        ' plus 8.
        Assert.Equal(Host.PhoneBox().Right + 8, Host.DialButtons().Single().Left)
    End Sub

    <Fact>
    Public Sub FieldClassShowsTheFieldsOwnNameWhereItsTableHasNoOther()
        ' 008's field lists show this name; a product's Name is renamed only for product lines.
        Dim field = Host.App.ActFramework.Products.GetFieldDescriptor("TBL_PRODUCT.NAME")
        Assert.Equal("Name", New Fenmelix.ClickDialer.clsDBFieldDescriptorEx(field).DisplayName)
    End Sub
End Class
