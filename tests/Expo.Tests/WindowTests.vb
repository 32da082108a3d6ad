' 053 ActWinMonitoring: its monitor names each host window that opens after logon. 045
' HistoryWindowFix: on the host's record-history window it preselects the default activity and
' result and adds its link, unless a dialer part sits beside it.
Imports Fenmelix.ACTExpo
Imports Fenmelix.ActWinMonitoring

''' <summary>
''' The "Host" collection makes xUnit run these tests one after another, never in parallel with
''' other classes in that collection.
''' </summary>
<Collection("Host")>
Public Class WindowTests
    Implements IDisposable

    ''' <summary>
    ''' Command URI for the record-history window; each test below opens the window by passing it to
    ''' the host's RunCommand.
    ''' </summary>
    Private Const RecordHistory As String = "act-ui://com.act/application/menu/contacts/recordhistory"

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit builds a new instance for each test and disposes it afterwards, so UnmarkActive
        ' runs after every test, even a failed one, matching the MarkActive call in HistoryWindow.
        UnmarkActive()
    End Sub

    ''' <summary>The history window's activity type, result, whether its link and the focus on the
    ''' regarding text, once the part has acted on it (at most 5 s).</summary>
    Private Shared Function HistoryWindow(ByVal host As HostFixture, ByVal acted As Func(Of Form, Boolean)) As String
        ' If the window never opens, the callback never runs and state stays Nothing, so the
        ' caller's Assert.Equal fails rather than passing on old text.
        Dim state As String = Nothing
        MarkActive(host.App)
        Answer(Sub() host.App.RunCommand(RecordHistory), Sub(f)
                                                             ' Reads nothing until the caller's predicate holds,
                                                             ' so the combos are read after the part has filled
                                                             ' them.
                                                             WaitFor(Function() acted(f))
                                                             ' Four values joined by "|", e.g. "Meeting|Meeting
                                                             ' Held|True|True". Booleans become "True" or "False"
                                                             ' by concatenation. The link test passes only for
                                                             ' exactly one match among the table's direct
                                                             ' children (Find with False).
                                                             state = Find(Of ComboBox)(f, "activityTypeComboBox").Text & "|" & Find(Of ComboBox)(f, "typeComboBox").Text & "|" &
                                                                     (Find(Of TableLayoutPanel)(f, "tableLayoutPanel1").Controls.Find("FenmelixLink", False).Length = 1) & "|" & Find(Of Control)(f, "regardingTextBox").ContainsFocus
                                                             ' Closes the window so the next test starts without
                                                             ' it open.
                                                             f.Close()
                                                         End Sub)
        Return state
    End Function

    <Fact>
    Public Sub OpeningAHostWindowAfterLogonRaisesWindowOpenNamingItsKind()
        Using host As New HostFixture()
            ' The monitor is a non-public instance property, so it is read through reflection on
            ' the plugin found by its type name.
            Dim plugin = host.Plugin("Fenmelix.ActWinMonitoring.Plugin")
            Dim monitor = CType(plugin.GetType().GetProperty("OpenWindowMonitor", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(plugin), OpenWindowsMonitor)
            Dim kinds As New List(Of EventOpenWindowsArgs.FormType)
            ' Records every kind reported, in order; more than one arrives, so only the first is
            ' asserted.
            AddHandler monitor.WindowOpen, Sub(s, e) kinds.Add(e.TypeOfForm)
            Answer(Sub() host.App.RunCommand(RecordHistory), Sub(f)
                                                                 ' Waits for the first event before closing;
                                                                 ' otherwise kinds could still be empty and First()
                                                                 ' would throw.
                                                                 WaitFor(Function() kinds.Count > 0)
                                                                 f.Close()
                                                             End Sub)
            ' (Once it has closed, the main window in front again is reported too.)
            Assert.Equal(EventOpenWindowsArgs.FormType.NuRecordHistoryDialog, kinds.First())
        End Using
    End Sub

    <Fact>
    Public Sub WindowsNoHostTypeNamesAreUnknown()
        Using f As New Form(), history As New Act.UI.History.NuRecordHistoryDialog()
            ' Built directly rather than opened by the host, the same dialog type reports
            ' HistoryRecord, not the NuRecordHistoryDialog kind the other test sees.
            Assert.Equal(EventOpenWindowsArgs.FormType.HistoryRecord, New EventOpenWindowsArgs(history).TypeOfForm)
            Assert.Equal(EventOpenWindowsArgs.FormType.Unknown, New EventOpenWindowsArgs(f).TypeOfForm)
            ' A Nothing form gives Unknown instead of throwing.
            Assert.Equal(EventOpenWindowsArgs.FormType.Unknown, New EventOpenWindowsArgs(Nothing).TypeOfForm)
        End Using
    End Sub

    <Fact>
    Public Sub NewHistoryGetsTheDefaultActivityAndResultAndTheLink()
        ' The data folder uses backslashes, which are swapped for the platform separator so
        ' Combine and CreateDirectory work wherever the tests run.
        Dim file = IO.Path.Combine(New FenmelixAddon("History Window Fix").DataFolder.Replace("\", IO.Path.DirectorySeparatorChar), "DefaultActivity.txt")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(file))
        ' Line one is the activity type and line two the result, read back as the first two fields
        ' of HistoryWindow's string.
        IO.File.WriteAllLines(file, {"Meeting", "Meeting Held"})
        Try
            ' The host starts only after the file exists.
            Using host As New HostFixture()
                ' The wait ends when the result combo shows the file's second line.
                Assert.Equal("Meeting|Meeting Held|True|True", HistoryWindow(host, Function(f) Find(Of ComboBox)(f, "typeComboBox").Text = "Meeting Held"))
            End Using
        Finally
            ' The file is removed even on failure, so later hosts find no default.
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub WithADialerBesideItTheLinkIsLeftOutAndCallIsTheDefault()
        Dim dialer = IO.Path.Combine(HostFixture.Folder, "Fenmelix.UniversalDialer.dll")
        ' Only an empty file of that name is written, yet the link is expected to be absent, so
        ' the file's presence is what the part checks here.
        IO.File.WriteAllText(dialer, "")
        Try
            Using host As New HostFixture()
                ' Without a link to wait on, the wait ends when the regarding box has focus.
                Assert.Equal("Call|Call Attempted|False|True", HistoryWindow(host, Function(f) Find(Of Control)(f, "regardingTextBox").ContainsFocus))
            End Using
        Finally
            ' Removed so hosts in other tests find no dialer beside them.
            IO.File.Delete(dialer)
        End Try
    End Sub
End Class
