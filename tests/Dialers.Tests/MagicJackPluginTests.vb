' 031 MagicJackPlugin: dial buttons beside the phone fields run the magicJack program (here the
' dial-out stand-in, set as the program in the add-on's own settings) with the number, record history
' after the call, and the advanced options on a right click.
Imports Microsoft.Win32

''' <summary>
''' Exercises the magicJack plug-in, which runs a program named in its own settings rather than
''' opening a link. The constructor clears the add-on's keys in both hives, points
''' ExecutableLocation at the dial program, rescans the layout and empties the call log. The
''' recorded line shows the program's name followed by its arguments. Options opens the right-click
''' "Advanced Options..." entry and answers the windows named in its map, returning their names in
''' the order they opened. Settings are then read back from the current-user key.
''' </summary>
<Collection("Dialers")>
Public Class MagicJackPluginTests
    Private ReadOnly Host As DialersHost
    Private ReadOnly Plugin As Type = DialersHost.PluginType("Fenmelix.MagicJackPlugin.Plugin")
    Private Const Key As String = "Software\Fenmelix\MagicJack Plugin for ACT!\Application"

    Public Sub New(ByVal host As DialersHost)
        Me.Host = host
        Registry.CurrentUser.DeleteSubKeyTree(Key, False)
        Registry.LocalMachine.DeleteSubKeyTree(Key, False)
        ' The program path is stored directly, so no link has to be set up for this add-on.
        Registry.CurrentUser.CreateSubKey(Key).SetValue("ExecutableLocation", DialersHost.Dial)
        DialersHost.CallShared(Plugin, "ScanLayout", 5)
        DialersHost.Calls(0)
    End Sub

    ''' <summary>
    ''' The optional flags add answers for the windows the options can raise: a message box for
    ''' refused input and the file dialog that Browse opens.
    ''' </summary>
    Private Function Options(ByVal answer As Action(Of Form), Optional ByVal message As Boolean = False, Optional ByVal browse As Boolean = False) As List(Of String)
        Dim button = Host.DialButtons().Single()
        Dialogs.Raise(button, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 2, 2, 0))
        Dim answers As New Dictionary(Of String, Action(Of Form)) From {{"frmAdvancedOptions", answer}}
        If message Then answers.Add("MessageBoxForm", Sub(m) m.Close())
        If browse Then answers.Add("DialogForm", Sub(d) d.Close())
        ' The item is picked by its text, so the test does not depend on the menu's order.
        Return Dialogs.Answer(Sub() button.ContextMenu.MenuItems.Cast(Of MenuItem)().Single(Function(i) i.Text = "Advanced Options...").PerformClick(), answers)
    End Function

    <Fact>
    Public Sub DialButtonStandsBesideThePhoneField()
        Dim button = Host.DialButtons().Single()
        Assert.Equal(Host.PhoneBox().Right + 5, button.Left)
        ' The button also lines up with the bottom of the box.
        Assert.Equal(Host.PhoneBox().Bottom, button.Bottom)
    End Sub

    <Fact>
    Public Sub ClickRunsMagicJackWithTheNumberThenRecordHistory()
        Host.DialButtons().Single().PerformClick()
        ' No trial window comes first. The program gets "/callto" and the digits without the
        ' leading "+", as in "dial /callto 14805550101".
        Assert.Equal({"dial /callto 14805550101"}, DialersHost.Calls())
        Registry.CurrentUser.CreateSubKey(Key).SetValue("CreateHistory", "1")
        Registry.CurrentUser.CreateSubKey(Key).SetValue("HistoryWindowDelay", "100")
        Dim seen = Dialogs.Answer(Sub()
                                      Host.DialButtons().Single().PerformClick()
                                      ' With HistoryWindowDelay at 100 ms, the 800 ms pump lets
                                      ' the history window open while Answer is still listening.
                                      DialersHost.Pump(800)
                                  End Sub, New Dictionary(Of String, Action(Of Form)) From {{"NuRecordHistoryDialog", Sub(f) f.Close()}})
        Assert.Equal({"NuRecordHistoryDialog"}, seen)
        Assert.Equal({"dial /callto 14805550101"}, DialersHost.Calls())
    End Sub

    <Fact>
    Public Sub NoProgramOrNoNumberIsReportedAndNothingDialled()
        ' A path that does not exist gives a message box instead of a call.
        Registry.CurrentUser.CreateSubKey(Key).SetValue("ExecutableLocation", IO.Path.Combine(DialersHost.Run, "no-such-program"))
        Dim answer = New Dictionary(Of String, Action(Of Form)) From {{"MessageBoxForm", Sub(m) m.Close()}}
        Assert.Equal({"MessageBoxForm"}, Dialogs.Answer(Sub() Host.DialButtons().Single().PerformClick(), answer))
        ' SetPhone returns the old number so that the Finally block can restore it; later tests in
        ' the shared fixture expect it.
        Dim old = Host.SetPhone("")
        Try
            Assert.Equal({"MessageBoxForm"}, Dialogs.Answer(Sub() Host.DialButtons().Single().PerformClick(), answer))
        Finally
            Host.SetPhone(old)
        End Try
        ' Neither the missing program nor the empty number reached the log.
        Assert.Empty(DialersHost.Calls(300))
    End Sub

    <Fact>
    Public Sub OptionsAreStoredAndMoveTheButtons()
        Dim shownProgram As String = Nothing
        Options(Sub(f)
                    shownProgram = Dialogs.Find(Of TextBox)(f, "txtProgram").Text
                    Dialogs.Find(Of TextBox)(f, "txtGap").Text = "7"
                    Dialogs.Find(Of CheckBox)(f, "chkHistory").Checked = True
                    Dialogs.Find(Of CheckBox)(f, "chkAllUsers").Checked = False
                    Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                End Sub)
        ' The window shows the program path that is already stored.
        Assert.Equal(DialersHost.Dial, shownProgram)
        Dim stored = Registry.CurrentUser.OpenSubKey(Key)
        Assert.Equal("7", stored.GetValue("ButtonGap"))
        Assert.Equal("1", stored.GetValue("CreateHistory"))
        ' OK writes back the unchanged program path alongside the edited values.
        Assert.Equal(DialersHost.Dial, stored.GetValue("ExecutableLocation"))
        Assert.Equal(Host.PhoneBox().Right + 7, Host.DialButtons().Single().Left)
    End Sub

    <Fact>
    Public Sub OnFirstUseTheOptionsOpenWithNoProgramAndBrowseOffersOne()
        ' DeleteValue with no second argument throws if the value is missing; the constructor has
        ' just written it.
        Registry.CurrentUser.CreateSubKey(Key).DeleteValue("ExecutableLocation")
        Dim shownProgram As String = Nothing
        Dim seen = Options(Sub(f)
                               shownProgram = Dialogs.Find(Of TextBox)(f, "txtProgram").Text
                               Dialogs.Find(Of Button)(f, "btnBrowse").PerformClick()
                           End Sub, browse:=True)
        Assert.Equal({"frmAdvancedOptions", "DialogForm"}, seen)
        ' Without a stored program the path box starts empty, and Browse opens a file dialog.
        Assert.Equal("", shownProgram)
    End Sub

    <Fact>
    Public Sub OptionsRefuseADelayThatIsNoNumber()
        Dim seen = Options(Sub(f)
                               Dialogs.Find(Of TextBox)(f, "txtDelayHistoryWindow").Text = "soon"
                               Dialogs.Find(Of Button)(f, "btnOK").PerformClick()
                           End Sub, True)
        Assert.Equal({"frmAdvancedOptions", "MessageBoxForm"}, seen)
        ' A refused delay leaves HistoryWindowDelay unwritten.
        Assert.Null(Registry.CurrentUser.OpenSubKey(Key).GetValue("HistoryWindowDelay"))
    End Sub
End Class
