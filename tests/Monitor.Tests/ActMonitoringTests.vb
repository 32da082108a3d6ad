' 005 ActMonitoring: the monitoring library other add-ons use (layout rescans, the current record's
' fields read and written through their controls, tracing).
Imports Act.UI
Imports Fenmelix.ACTExpo
Imports Fenmelix.ActMonitoring
Imports Fenmelix.ActMonitoring.CurrentRecordManager

<Collection("Monitor")>
Public Class ActMonitoringTests
    ''' <summary>
    ''' The fixture's launcher application is shared by every test in the "Monitor" collection, so
    ''' the view, layout and record state one test leaves behind is what the next test starts from.
    ''' </summary>
    Private ReadOnly App As ActApplication
    Private ReadOnly Fixture As MonitorHost

    ''' <summary>
    ''' xUnit builds a new instance for each test, so showing the Contact detail view here gives
    ''' every test the contact layout as its starting view, whatever view the previous test left
    ''' open.
    ''' </summary>
    Public Sub New(ByVal fixture As MonitorHost)
        Me.Fixture = fixture
        App = fixture.App
        App.ShowDetailView("Contact")
        Pump(300)
    End Sub

    ''' <summary>
    ''' Builds the descriptor key from the contact table prefix and the column, e.g. "LASTNAME"
    ''' becomes "TBL_CONTACT.LASTNAME".
    ''' </summary>
    Private Function ContactField(ByVal column As String) As Act.Framework.ComponentModel.DBFieldDescriptor
        Return App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT." & column)
    End Function

    <Fact>
    Public Sub ViewLoadRescansItsLayout()
        ' Scans that finish before the handler is attached are not collected, so only scans caused
        ' by the view switch below can land in the list.
        Dim scanned As New List(Of ACTFunctions.ViewType)
        ' Other add-ons create it by reflection (parameterless) and then name themselves.
        Dim monitor = CType(Activator.CreateInstance(Type.GetType("Fenmelix.ActMonitoring.FieldMonitor, Fenmelix.ActMonitoring")), FieldMonitor)
        monitor.AppName = "Monitor.Tests"
        AddHandler monitor.LayoutScanCompleted, Sub(vt) scanned.Add(vt)
        App.ShowDetailView("Group")
        Pump(300)
        ' Group must be among the scanned views, not the only one.
        Assert.Contains(ACTFunctions.ViewType.Group, scanned)
        Dim name = App.ActFramework.Groups.GetGroupFieldDescriptor("TBL_GROUP.NAME")
        ' After the rescan, the group NAME control is found by view type and descriptor and holds
        ' the current group's name.
        Assert.Equal("Customers", LayoutFieldManager.GetControl(ACTFunctions.ViewType.Group, name).Value)
    End Sub

    <Fact>
    Public Sub LayoutLoadRescansOnlyWhenAnotherLayoutIsShown()
        Dim scanned As New List(Of ACTFunctions.ViewType)
        Dim monitor As New FieldMonitor("Monitor.Tests")
        AddHandler monitor.LayoutScanCompleted, Sub(vt) scanned.Add(vt)
        Dim layouts = App.UILayoutDesignerManager
        Try
            ' The same layout is set twice: the first call switches away from the current layout
            ' and must rescan, while the second shows the layout already current and must not, so
            ' exactly one Contact scan is expected.
            For Each name In {"Customer Layout", "Customer Layout"}
                layouts.SetCurrentLayout(New Act.UI.LayoutDesigner.LayoutFileInfo(Act.UI.LayoutDesigner.LayoutType.Contact, name))
            Next
            Assert.Equal(ACTFunctions.ViewType.Contact, Assert.Single(scanned))
        Finally
            ' Puts back the layout the other tests expect, even when the assertion fails.
            layouts.SetCurrentLayout(New Act.UI.LayoutDesigner.LayoutFileInfo(Act.UI.LayoutDesigner.LayoutType.Contact, "Contact Layout"))
        End Try
    End Sub

    <Fact>
    Public Sub FieldOfTheCurrentRecordIsReadAndWrittenThroughItsControl()
        Dim seen As New List(Of String)
        Dim monitor As New FieldMonitor("Monitor.Tests")
        ' Both handlers add to one list, so the assertion below checks which events come and also
        ' that exit comes before change.
        AddHandler monitor.ExitEvent, Sub(ac) seen.Add("exit " & ac.Name)
        AddHandler monitor.ChangeEvent, Sub(ac) seen.Add("change " & ac.Name)
        Dim lastName = ContactField("LASTNAME")
        ' Passed ByRef, GetFieldValue fills this with the record the value was read from, which
        ' must be the current contact object itself.
        Dim record As Object = Nothing
        Assert.Equal("Huffman", Values.GetFieldValue(lastName, Nothing, record))
        Assert.Same(App.ApplicationState.CurrentContact, record)

        ' A single write must reach the on-screen control and the record's field, colour the
        ' control red (third argument True) and raise exit, then change.
        Values.SetFieldValue(lastName, "Hoffman", True, False)
        Dim box = FieldControl(App, "Contact", "LASTNAME")
        Assert.Equal("Hoffman", box.Text)
        Assert.Equal("Hoffman", App.ApplicationState.CurrentContact.Fields("TBL_CONTACT.LASTNAME", True))
        Assert.Equal(Color.Red, box.BackColor)
        Assert.Equal({"exit TBL_CONTACT.LASTNAME", "change TBL_CONTACT.LASTNAME"}, seen)
        Pump(3200)
        ' Writes the original name back, because other tests read "Huffman"; the third argument is
        ' False here.
        Values.SetFieldValue(lastName, "Huffman", False, False)
    End Sub

    <Fact>
    Public Sub WritingTheSameValueRaisesNoChangeAndEventsCanBeLeftOut()
        Dim seen As New List(Of String)
        Dim monitor As New FieldMonitor("Monitor.Tests")
        AddHandler monitor.ExitEvent, Sub(ac) seen.Add("exit")
        AddHandler monitor.ChangeEvent, Sub(ac) seen.Add("change")
        Dim title = ContactField("JOBTITLE")
        Dim current = CStr(Values.GetFieldValue(title, Nothing, Nothing))
        ' Writing the value the field already holds raises exit but no change.
        Values.SetFieldValue(title, current, False, False)
        Assert.Equal({"exit"}, seen)
        seen.Clear()
        ' With the fourth argument True no event is raised, yet the control still shows the new
        ' value.
        Values.SetFieldValue(title, "Owner", False, True)
        Assert.Empty(seen)
        Assert.Equal("Owner", FieldControl(App, "Contact", "JOBTITLE").Text)
        ' Restores the original title with events left out, so the restore adds nothing to the
        ' list.
        Values.SetFieldValue(title, current, False, True)
    End Sub

    <Fact>
    Public Sub AFailingExitHandlerLeavesTheChangeEventToTheOthers()
        Dim seen As New List(Of String)
        Dim monitor As New FieldMonitor("Monitor.Tests")
        ' The delegate is kept in a variable because RemoveHandler must be given this same
        ' delegate, and a second lambda would not match it.
        Dim failing As FieldMonitor.ExitEventEventHandler = Sub(ac) Throw New InvalidOperationException("listener failed")
        AddHandler monitor.ExitEvent, failing
        AddHandler monitor.ChangeEvent, Sub(ac) seen.Add("change " & ac.Name)
        Dim title = ContactField("JOBTITLE")
        Dim current = CStr(Values.GetFieldValue(title, Nothing, Nothing))
        Try
            ' The exit handler throws, yet SetFieldValue must not pass the exception on, and the
            ' change event must still reach the other subscriber.
            Values.SetFieldValue(title, "Owner", False, False)
            Assert.Equal({"change TBL_CONTACT.JOBTITLE"}, seen)
        Finally
            RemoveHandler monitor.ExitEvent, failing
            ' The failing handler is removed first, then the title is restored with events left
            ' out.
            Values.SetFieldValue(title, current, False, True)
        End Try
    End Sub

    <Fact>
    Public Sub WithEachViewInItsOwnWindowClosingTheDesignerRescansAViewAlreadyScanned()
        ' A database whose user opens each view in its own window (StartUp/IsMDI).
        Dim pad = IO.Path.Combine(MonitorHost.Folder, "ActDemoMdi.pad")
        ' Copies the demo database with one extra TBL_PREFERENCE row that sets StartUp/IsMDI to
        ' true; Replace only inserts it when the table's opening tag appears exactly as written,
        ' otherwise the copy is unchanged.
        IO.File.WriteAllText(pad, IO.File.ReadAllText(IO.Path.Combine(MonitorHost.Folder, "ActDemo.pad")).Replace("<Table Name=""TBL_PREFERENCE"">", "<Table Name=""TBL_PREFERENCE""><Row ID=""75000000-0000-4000-8000-0000000000ff"" NAME=""StartUp/IsMDI"" VALUE=""true"" />"))
        Dim rescans = 0
        AddHandler New FieldMonitor("Monitor.Tests").LayoutScanCompleted, Sub(vt) rescans += 1
        Try
            App.LogOff()
            App.LogOn(pad, "Chris Huffman", "")
            App.ShowDetailView("Contact")
            Pump(1200)
            ' The count is reset after logon and view load, so only scans caused by the designer
            ' are counted.
            rescans = 0
            Dim designer As New ActHost.LayoutDesigner(App.DetailViews("Contact"))
            designer.Show(App.DetailViews("Contact").LayoutName)
            Pump(1500)
            designer.Close()
            Pump(1500)
            ' Closing the designer must rescan the Contact view exactly once, although that view
            ' was already scanned when it loaded.
            Assert.Equal(1, rescans)
        Finally
            ' Returns to the shared demo database for the later tests before the copy is deleted.
            Fixture.LogOnAgain()
            IO.File.Delete(pad)
        End Try
    End Sub

    ''' <summary>The lines of the monitoring trace log that name a scan.</summary>
    Private Shared Function ScanLines() As Integer
        ' This log lies in a different folder entry than MonitorHost.Log004 and belongs to the
        ' ActMonitoring library.
        Dim log = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Fenmelix", "MonitoringTrace.log")
        If Not IO.File.Exists(log) Then Return 0
        ' FileShare.ReadWrite lets the log be read while the monitor still holds it open for
        ' writing.
        Using r As New IO.StreamReader(New IO.FileStream(log, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
            ' Splitting on line feeds alone leaves carriage returns on the lines, which does not
            ' matter to Contains.
            Return r.ReadToEnd().Split({vbLf}, StringSplitOptions.None).Count(Function(l) l.Contains("Scanning contact screen"))
        End Using
    End Function

    <Fact>
    Public Sub SetTracingSwitchesTheTraceLogAtTheNextLogon()
        Try
            ' Each setting is followed by a new logon, because the switch is only read when the
            ' user logs on.
            For Each traceOn In {True, False}
                Plugin.SetTracing(traceOn)
                Fixture.LogOnAgain()
                ' The scan runs on the monitor's timer: wait (10 s at most) until it has run.
                Dim scanned = False
                ' A new monitor is made each pass, and the flag stays set once any Contact scan is
                ' seen.
                AddHandler New FieldMonitor("Monitor.Tests").LayoutScanCompleted, Sub(vt) scanned = scanned OrElse vt = ACTFunctions.ViewType.Contact
                App.ShowDetailView("Contact")
                ' Polling has a 10 second ceiling, so a scan that never comes fails the assertion
                ' instead of hanging the run.
                Dim until = Date.Now.AddSeconds(10)
                Do Until scanned OrElse Date.Now > until
                    Pump(20)
                Loop
                Assert.True(scanned)
                ' For the off pass to succeed, the log must hold no scan line after logging on
                ' with tracing off, even though the on pass wrote some.
                Assert.Equal(traceOn, ScanLines() > 0)
            Next
        Finally
            ' Leaves tracing off for later tests even if an assertion fails.
            Plugin.SetTracing(False)
        End Try
    End Sub
End Class
