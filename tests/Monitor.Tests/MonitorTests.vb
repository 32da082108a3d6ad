' 004 ActMonitor and 138 Monitor: the field-trigger monitors on the launcher's detail layouts.
Imports Act.UI
Imports Microsoft.Win32
Imports AM = Fenmelix.ActMonitor
Imports M = Fenmelix.Monitor

<Collection("Monitor")>
Public Class MonitorTests
    Private ReadOnly App As ActApplication
    Private ReadOnly Fixture As MonitorHost

    Public Sub New(ByVal fixture As MonitorHost)
        Me.Fixture = fixture
        App = fixture.App
        App.ShowDetailView("Contact")
        ' Every test starts on the Contact view.
        Pump(200)
    End Sub

    <Fact>
    Public Sub LayoutLoadOfEachDetailViewScansItsFieldControls()
        ' Contact comes last, so the later tests find it as the current view; each view is shown
        ' so both libraries scan its layout.
        For Each recordType In {"Company", "Group", "Contact"}
            App.ShowDetailView(recordType)
            Pump(200)
        Next
        ' Controls for all three tables must still be found after switching away, so each library
        ' keeps the controls found in every earlier scan.
        Assert.Equal("Chris", AM.LayoutFieldManager.GetControl("TBL_CONTACT", "FIRSTNAME").Value)
        Assert.Equal("Demo Corp", AM.LayoutFieldManager.GetControl("TBL_COMPANY", "NAME").Value)
        Assert.Equal("Buying customers", AM.LayoutFieldManager.GetControl("TBL_GROUP", "DESCRIPTION").Value)
        Assert.Equal("Huffman", M.LayoutFieldManager.GetControl("TBL_CONTACT", "LASTNAME").Value)
        Assert.Equal("Software", M.LayoutFieldManager.GetControl("TBL_COMPANY", "INDUSTRY").Value)
        Assert.Equal("Customers", M.LayoutFieldManager.GetControl("TBL_GROUP", "NAME").Value)
    End Sub

    <Fact>
    Public Sub AfterANewLogonTheLayoutIsScannedAgain()
        Fixture.LogOnAgain()
        App.ShowDetailView("Contact")
        Pump(200)
        Assert.Equal("Chris", AM.LayoutFieldManager.GetControl("TBL_CONTACT", "FIRSTNAME").Value)
        Assert.Equal("Chris", M.LayoutFieldManager.GetControl("TBL_CONTACT", "FIRSTNAME").Value)
    End Sub

    <Fact>
    Public Sub EachKindOfFieldControlCountsAndGivesItsValue()
        ' Both lookups return Object so they fit in one array; the same assertions then run
        ' against both libraries, with Value read late-bound.
        For Each lookUp In {Function(t As String, c As String) CObj(AM.LayoutFieldManager.GetControl(t, c)), Function(t As String, c As String) CObj(M.LayoutFieldManager.GetControl(t, c))}
            ' Each kind of control gives a string: a check box gives "True", a phone field its
            ' formatted text, an empty memo "", and an unknown table Nothing.
            Assert.Equal("True", lookUp("TBL_CONTACT", "CUSTOMER").Value)
            Assert.Equal("+1 (480) 555-0101", lookUp("TBL_CONTACT", "BUSINESS_PHONE").Value)
            Assert.Equal("", lookUp("TBL_CONTACT", "CUST_LINKS").Value)
            Assert.Null(lookUp("TBL_OTHER", "NAME"))
        Next
        ' 004 and 138 look a descriptor up on its table's layout.
        App.ShowDetailView("Company")
        Pump(200)
        ' With the descriptor overload, the descriptor's own table decides which layout is
        ' searched.
        Dim companyName = App.ActFramework.Companies.GetCompanyFieldDescriptors().First(Function(f) f.ColumnName = "NAME")
        Assert.Equal("Demo Corp", AM.LayoutFieldManager.GetControl(companyName).Value)
        Assert.NotNull(AM.LayoutFieldManager.GetControl("TBL_COMPANY", "NAME"))
        Assert.Equal("Demo Corp", M.LayoutFieldManager.GetControl(companyName).Value)
    End Sub

    ''' <summary>Subscribes to both monitors' TriggerMonitor and records "kind TABLE.COLUMN".</summary>
    Private Shared Function Listen() As List(Of String)
        Dim seen As New List(Of String)
        ' The events are recorded in arrival order, and the second library's entries carry the
        ' "138" prefix so both can be checked in one list.
        Dim am As New AM.TriggerMonitor("Monitor.Tests")
        AddHandler am.EntryEvent, Sub(ac) seen.Add("entry " & ac.Name)
        AddHandler am.ExitEvent, Sub(ac) seen.Add("exit " & ac.Name)
        AddHandler am.ChangeEvent, Sub(ac) seen.Add("change " & ac.Name)
        Dim m As New M.TriggerMonitor("Monitor.Tests")
        AddHandler m.EntryEvent, Sub(ac) seen.Add("138 entry " & ac.Name)
        AddHandler m.ExitEvent, Sub(ac) seen.Add("138 exit " & ac.Name)
        AddHandler m.ChangeEvent, Sub(ac) seen.Add("138 change " & ac.Name)
        Return seen
    End Function

    <Fact>
    Public Sub EnteringEditingAndLeavingAFieldReachSubscribers()
        Dim seen = Listen()
        Dim title = FieldControl(App, "Contact", "JOBTITLE")
        Focus(title)
        ' The text goes into the pick list's inner text box rather than into the control itself.
        CType(title, PickList.LayoutPickListControl).Textbox.Text = "CEO"
        ' Moving focus away is what must raise exit and change for JOBTITLE and store the value in
        ' the record.
        Focus(FieldControl(App, "Contact", "EMAIL"))
        For Each e In {"entry", "exit", "change", "138 entry", "138 exit", "138 change"}
            Assert.Contains(e & " TBL_CONTACT.JOBTITLE", seen)
        Next
        Assert.Equal("CEO", App.ApplicationState.CurrentContact.Fields("TBL_CONTACT.JOBTITLE", True))
    End Sub

    <Fact>
    Public Sub LeavingWithoutChangeOrAfterMovingToAnotherRecordRaisesNoChange()
        Dim seen = Listen()
        Dim memo = FieldControl(App, "Contact", "CUST_LINKS")
        Focus(memo)
        Focus(FieldControl(App, "Contact", "WEBSITE"))
        Assert.Contains("exit TBL_CONTACT.CUST_LINKS", seen)
        Assert.Contains("138 exit TBL_CONTACT.CUST_LINKS", seen)
        ' Leaving the memo without typing must raise exit from both libraries but no change from
        ' either.
        Assert.DoesNotContain(seen, Function(s) s.Contains("change"))

        Dim first = App.ApplicationState.CurrentContact
        Focus(memo)
        memo.Text = "typed"
        ' The record is switched while typed text is pending, so leaving the field afterwards must
        ' not raise change.
        App.ApplicationState.CurrentContact = App.ApplicationState.CurrentContactList(1)
        Focus(FieldControl(App, "Contact", "WEBSITE"))
        ' Puts back the first contact for the later tests.
        App.ApplicationState.CurrentContact = first
        Assert.DoesNotContain(seen, Function(s) s.Contains("change"))
    End Sub

    <Fact>
    Public Sub FlashControlShowsTheColoursThenRestoresThem()
        Dim box = FieldControl(App, "Contact", "LASTNAME")
        Dim before = box.BackColor
        ' A single call must set both colours at once; the test gives 3500 of Pump before
        ' expecting the old back colour again.
        AM.LayoutFieldManager.GetControl("TBL_CONTACT", "LASTNAME").FlashControl(Color.Red, Color.White)
        Assert.Equal(Color.Red, box.BackColor)
        Assert.Equal(Color.White, box.ForeColor)
        Pump(3500)
        Assert.Equal(before, box.BackColor)
    End Sub

    <Fact>
    Public Sub FlashingAgainWhileAFlashRunsStillRestoresTheColours()
        Dim box = FieldControl(App, "Contact", "LASTNAME")
        Dim before = box.BackColor
        Dim field = AM.LayoutFieldManager.GetControl("TBL_CONTACT", "LASTNAME")
        field.FlashControl(Color.Red, Color.White)
        ' The second flash replaces the colours at once, yet the restore must bring back the
        ' colours from before the first flash, not red.
        field.FlashControl(Color.Blue, Color.Yellow)
        Assert.Equal(Color.Blue, box.BackColor)
        Pump(3500)
        Assert.Equal(before, box.BackColor)
    End Sub

    <Fact>
    Public Sub OpeningAndClosingTheLayoutDesignerIsSeenAndTheLayoutRescanned()
        ' Add-ons create either library's designer monitor; 005 starts its own at logon.
        Dim seen As New List(Of String)
        ' Designer monitors from both libraries are created, plus a FieldMonitor that counts
        ' rescans.
        Dim am As New AM.LayoutDesignerMonitor()
        AddHandler am.LayoutDesignerOpen, Sub() seen.Add("open")
        AddHandler am.LayoutDesignerClose, Sub() seen.Add("close")
        Dim m As New M.clsLayoutDesignerMonitor()
        AddHandler m.LayoutDesignerOpen, Sub() seen.Add("138 open")
        AddHandler m.LayoutDesignerClose, Sub() seen.Add("138 close")
        Dim rescans = 0
        AddHandler New Fenmelix.ActMonitoring.FieldMonitor("Monitor.Tests").LayoutScanCompleted, Sub(vt) rescans += 1
        ' The main window in front is no designer.
        Pump(1200)
        ' While the main window is in front, neither library may report a designer.
        Assert.Empty(seen)
        Dim designer As New ActHost.LayoutDesigner(App.DetailViews("Contact"))
        designer.Show(App.DetailViews("Contact").LayoutName)
        Pump(1500)
        ' Sorted, because the two libraries may raise their events in either order.
        Assert.Equal({"138 open", "open"}, seen.OrderBy(Function(s) s))
        ' Opening the designer must not rescan; only closing it causes exactly one rescan.
        Assert.Equal(0, rescans)
        designer.Close()
        Pump(1500)
        Assert.Equal({"138 close", "138 open", "close", "open"}, seen.OrderBy(Function(s) s))
        Assert.Equal(1, rescans)
    End Sub

    ''' <summary>How often a trace log holds a line, read while the monitor holds it open.</summary>
    Private Shared Function Count(ByVal path As String, ByVal line As String) As Integer
        ' A log that does not exist yet counts as zero lines.
        If Not IO.File.Exists(path) Then Return 0
        Using r As New IO.StreamReader(New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
            Return r.ReadToEnd().Split({vbLf}, StringSplitOptions.None).Count(Function(l) l.Contains(line))
        End Using
    End Function

    <Fact>
    Public Sub WithTracingOnScansGoToMonitorTraceLogAndOffStopsThem()
        ' The host was started with TracingOn set (MonitorHost).
        Dim before004 = Count(MonitorHost.Log004, "Scanning contact screen")
        Dim before138 = Count(MonitorHost.Log138, "Scanning contact screen")
        ' Each RefreshScan must add exactly one scan line to its own library's log.
        Call New AM.TriggerMonitor().RefreshScan()
        Call New M.TriggerMonitor().RefreshScan()
        Assert.Equal(before004 + 1, Count(MonitorHost.Log004, "Scanning contact screen"))
        Assert.Equal(before138 + 1, Count(MonitorHost.Log138, "Scanning contact screen"))
        ' Loaded again with the switch off (missing), 138 writes no more.
        Fixture.Plugin("Fenmelix.Monitor.Plugin").OnLoad(App)
        Call New M.TriggerMonitor().RefreshScan()
        Assert.Equal(before138 + 1, Count(MonitorHost.Log138, "Scanning contact screen"))
    End Sub
End Class
