' 039 PurgeHistory: its command (past the trial window) opens the criteria window (109's), which
' purges the histories or notes of the current contact that meet them, logging the run, or reports
' their counts (of every type where none is ticked); its date-range picker; nothing runs once the
' trial is over.
Imports Microsoft.Win32
Imports Fenmelix.PurgeHistory

''' <summary>
''' The shared "Maintenance" collection gives this class the same MaintenanceHost as the other purge
''' tests, so xUnit runs them one after another against one shown host and data file; histories
''' added by one test stay for the next, which is why each test searches for its own Regarding text.
''' </summary>
<Collection("Maintenance")>
Public Class PurgeHistoryTests
    Private ReadOnly F As MaintenanceHost

    Public Sub New(ByVal fixture As MaintenanceHost)
        F = fixture
        ' Runs are made as an unregistered add-on, so the command opens the trial window that
        ' Purge answers before the criteria window.
        Plugin.ThisAddon.IsCurrentlyRegistered = False
        ' xUnit builds a new instance for each test, so the trial is reset to begin now before
        ' every test; the expired-trial test moves it back again afterwards.
        Trial(0)
    End Sub

    ''' <summary>The trial as begun that many days ago (the add-on's lock keys, encrypted as it reads them).</summary>
    Private Shared Sub Trial(ByVal days As Integer)
        ' The crypto type is fetched by name from the add-on's own assembly, so the stored values
        ' go through the add-on's own routine.
        Dim crypto = GetType(Plugin).Assembly.GetType("Fenmelix.PurgeHistory.Common.Crypto")
        ' Invoke with a Nothing target calls EncryptString as a static method taking one string.
        Dim enc = Function(s As String) CStr(crypto.GetMethod("EncryptString").Invoke(Nothing, {s}))
        ' CreateSubKey opens each key or creates it when absent, so this also works on a fresh
        ' profile; Using disposes both keys.
        Using first = Registry.CurrentUser.CreateSubKey("Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"),
              last = Registry.CurrentUser.CreateSubKey("Software\Classes\Software\Microsoft\Windows\CurrentVersion\")
            ' Both the value's name and its data are encrypted; the first-run time goes back by
            ' days, so Trial(30) records a start thirty days ago.
            first.SetValue(enc("FirstRun" & Plugin.ThisAddon.SoftwareLetterCode), enc(Now.AddDays(-days).ToString()))
            ' The last run is always written as now, so only the first-run date sets how far into
            ' the trial the add-on is.
            last.SetValue(enc("LastRun" & Plugin.ThisAddon.SoftwareLetterCode), enc(Now.ToString()))
        End Using
    End Sub

    ''' <summary>
    ''' Writes the add-on's shared criteria fields directly; the record is always the current one,
    ''' with all dates and all users, and only the kind, text, match mode and types vary.
    ''' </summary>
    Private Shared Sub Criteria(ByVal kind As Plugin.RecordType, ByVal regarding As String, ByVal startsWith As Boolean, Optional ByVal types As String() = Nothing)
        Plugin.iType = kind : Plugin.iLookup = Plugin.Lookup.CurrentRecord
        Plugin.sRegardingSearched = regarding : Plugin.bStartRegarding = startsWith
        Plugin.sSelectedTypes = If(types, New String(0) {})
        Plugin.bAllDates = True : Plugin.bAllUsers = True
    End Sub

    ''' <summary>Runs the command: the trial window answered by its button, Purge in the criteria
    ''' window, the progress window closed once the run says OK. Returns the windows seen.</summary>
    Private Function Purge(ByVal trialButton As String) As List(Of String)
        ' Holds each window name once in the order met, plus the state of the Try button, for the
        ' tests to assert on.
        Dim seen As New List(Of String)
        ' Through presses Purge in the criteria window and answers the purge question Yes; every
        ' other window reaches the lambda below.
        MaintenanceHost.Answer(Sub() Assert.True(F.App.RunCommand(Plugin.Urn)),
                               MaintenanceHost.Through("btnPurge", Sub(f)
                                   ' The timer hands in each open window every 100 ms, so the same
                                   ' window arrives many times and this check keeps its name once.
                                   If Not seen.Contains(f.Name) Then seen.Add(f.Name)
                                   If f.Name = "FormTrial" Then
                                       ' The Try state is recorded before the click, because the
                                       ' expired-trial test expects the button to be disabled.
                                       seen.Add("Try enabled: " & MaintenanceHost.Find(Of Button)(f, "btnTry").Enabled)
                                       ' btnTry carries on to the criteria window; btnCancel
                                       ' leaves without running anything.
                                       MaintenanceHost.Find(Of Button)(f, trialButton).PerformClick()
                                   ElseIf f.GetType().Name = "MessageBoxForm" Then
                                       ' Through has already answered the purge question with Yes,
                                       ' so any message box that arrives here is simply closed.
                                       f.Close()
                                   ElseIf TypeOf f Is FormPB AndAlso MaintenanceHost.Find(Of Button)(f, "btnCancel").Text = "OK" Then
                                       MaintenanceHost.Find(Of Button)(f, "btnCancel").PerformClick()
                                   End If
                               End Sub))
        Return seen
    End Function

    <Fact>
    Public Sub PurgesTheCurrentContactsHistoriesInTheTrial()
        Dim c = F.Contact(1)
        F.AddHistory(c, "Call Completed", "Purge me please", #11/8/2026#)
        F.AddHistory(c, "Call Completed", "Keep me, purge me", #11/8/2026#)
        ' "purge me" in lower case with starts-with: the first history, "Purge me please", matches
        ' even though its case differs; the second contains the text only later in its Regarding,
        ' so it stays.
        Criteria(Plugin.RecordType.History, "purge me", True)
        ' The progress window appears only if the run got past the trial window.
        Assert.Contains("FormPB", Purge("btnTry"))
        Assert.DoesNotContain("Purge me please", F.Regardings(c))
        Assert.Contains("Keep me, purge me", F.Regardings(c))
        Dim log = IO.File.ReadAllText(Plugin.LogFile)
        Assert.Contains("Contact records", log)
        Assert.Contains("Regarding: Start with 'purge me'", log)
    End Sub

    <Fact>
    Public Sub PurgesTheCurrentContactsNotesStartingWithTheText()
        Dim c = F.Contact(2)
        ' The lambda reads the notes again on each call, so the before and after lists both come
        ' from the data file.
        Dim notes = Function() F.App.ActFramework.Notes.GetNotes(Nothing, c, Nothing, True).Select(Function(n) n.NoteText).ToArray()
        ' The expected survivors come from the file's own notes before the run; Assert.Equal
        ' compares them in order with the notes left afterwards.
        Dim others = notes().Where(Function(n) Not n.StartsWith("Asked")).ToArray()
        Criteria(Plugin.RecordType.Notes, "asked", True)
        Purge("btnTry")
        Assert.Equal(others, notes())
        Assert.Contains("Record Type: Notes", IO.File.ReadAllText(Plugin.LogFile))
    End Sub

    <Fact>
    Public Sub AGroupsNoteSharedWithAContactIsOnlyUnlinkedFromTheGroup()
        ' The data file's first group.
        Dim c = F.Contact(1), g = F.App.ActFramework.Groups.GetGroups(Nothing)(0)
        ' The note is created for the group and then also linked to contact 1.
        Dim note = F.App.ActFramework.Notes.InsertNote(g, "Group and contact note")
        note.ContactList = F.App.ActFramework.Contacts.GetContactsByID(Nothing, {c.ID})
        ' With the group detail view shown and g current, the current record is the group, not
        ' contact 1.
        F.App.ShowDetailView("Group") : F.App.ApplicationState.CurrentGroup = g
        Try
            ' An empty starts-with text lets every note of the group qualify.
            Criteria(Plugin.RecordType.Notes, "", True)
            Purge("btnTry")
        Finally
            ' The contact view is restored even if the run fails, because later tests work with
            ' current contacts.
            F.App.ShowDetailView("Contact")
        End Try
        ' The group no longer has the note, but contact 1 still does, so the shared note is
        ' unlinked from the group rather than deleted.
        Assert.Empty(F.App.ActFramework.Notes.GetNotes(Nothing, g, Nothing, True))
        Assert.Contains("Group and contact note", F.App.ActFramework.Notes.GetNotes(Nothing, c, Nothing, True).Select(Function(n) n.NoteText))
    End Sub

    <Fact>
    Public Sub AllRecordsInCompanyViewPurgesEveryCompanyNotTheCurrentLookup()
        Dim companies = F.App.ActFramework.Companies.GetCompanies(Nothing)
        Dim h = F.App.ActFramework.Histories.CreateHistory()
        h.CompanyList = F.App.ActFramework.Companies.GetCompaniesByID(Nothing, {companies(1).ID})
        h.HistoryType = F.App.ActFramework.Histories.GetHistoryType("Call Completed")
        h.Regarding = "Every company purge" : h.StartTime = #11/11/2026# : h.EndTime = h.StartTime
        h.ManageUserID = F.App.ActFramework.CurrentUser.ID : h.Update()
        F.App.ShowDetailView("Company")
        ' Only the first company is current, while the history belongs to the second.
        F.App.ApplicationState.CurrentCompanyList = F.App.ActFramework.Companies.GetCompaniesByID(Nothing, {companies(0).ID})
        Try
            Criteria(Plugin.RecordType.History, "Every company purge", True)
            ' Replaces Criteria's CurrentRecord, so the run reaches companies(1) even though it is
            ' not current.
            Plugin.iLookup = Plugin.Lookup.All
            Purge("btnTry")
        Finally
            F.App.ShowDetailView("Contact")
        End Try
        Assert.Empty(F.App.ActFramework.Histories.GetHistories(Nothing, companies(1), Nothing, True))
    End Sub

    <Fact>
    Public Sub NothingIsPurgedOnceTheTrialIsOver()
        Dim c = F.Contact(1)
        F.AddHistory(c, "Call Completed", "Expired trial", #11/9/2026#)
        Trial(30)
        Criteria(Plugin.RecordType.History, "Expired trial", True)
        ' Cancel is pressed because Try is expected to be disabled once the trial is thirty days
        ' old.
        Dim seen = Purge("btnCancel")
        Assert.Contains("Try enabled: False", seen)
        ' No progress window means the purge never started.
        Assert.DoesNotContain("FormPB", seen)
        Assert.Contains("Expired trial", F.Regardings(c))
    End Sub

    <Fact>
    Public Sub TheReportCountsTheMatchingHistoriesPerType()
        Dim c = F.Contact(1)
        F.AddHistory(c, "To-do Not Done", "Count this", #11/10/2026#)
        F.AddHistory(c, "To-do Not Done", "Count this too", #11/10/2026#)
        ' Two types are ticked, but the contact has no matching "Call Received" history, so the
        ' report should show only one row.
        Criteria(Plugin.RecordType.History, "Count this", True, {"To-do Not Done", "Call Received"})
        Dim report = MaintenanceHost.Report(Sub() Assert.True(F.App.RunCommand(Plugin.Urn)))
        Dim rows = report.Item1, total = report.Item2
        ' Each row is "type=count", as MaintenanceHost.Report builds it.
        Assert.Equal({"To-do Not Done=2"}, rows)
        Assert.Equal("2 records found.", total)
        ' Running the report leaves the histories in place.
        Assert.Contains("Count this", F.Regardings(c))
    End Sub

    <Fact>
    Public Sub TheReportWithNoTypeTickedCountsTheHistoriesOfEveryType()
        Dim c = F.Contact(1)
        F.AddHistory(c, "Call Completed", "Any type one", #11/12/2026#)
        F.AddHistory(c, "Meeting Held", "Any type two", #11/12/2026#)
        Criteria(Plugin.RecordType.History, "Any type", True)
        Dim report = MaintenanceHost.Report(Sub() Assert.True(F.App.RunCommand(Plugin.Urn)))
        ' With no type ticked, the report gives a single row with an empty type, counting both
        ' histories even though their types differ.
        Assert.Equal({"=2"}, report.Item1)
        Assert.Equal("2 records found.", report.Item2)
    End Sub

    <Fact>
    Public Sub TheDateRangePickerReturnsTheTypedDates()
        Using cal As New frmCalendar With {.datFromDate = #1/1/2026#, .datToDate = #1/31/2026#}
            ' ShowDialog blocks the test, but its modal message loop still fires Answer's timer.
            MaintenanceHost.Answer(Sub() cal.ShowDialog(),
                                   Sub(f)
                                       ' Tag marks the calendar as handled, so later ticks neither
                                       ' type nor click again; every other window is ignored.
                                       If f IsNot cal OrElse f.Tag IsNot Nothing Then Return
                                       f.Tag = "seen"
                                       ' The From box is filled from datFromDate in short-date
                                       ' form.
                                       Assert.Equal(#1/1/2026#.ToShortDateString(), MaintenanceHost.Find(Of TextBox)(f, "txtFrom").Text)
                                       MaintenanceHost.Find(Of TextBox)(f, "txtTo").Text = #2/15/2026#.ToShortDateString()
                                       ' The click is deferred until this tick handler returns,
                                       ' and then it closes the dialog.
                                       f.BeginInvoke(Sub() MaintenanceHost.Find(Of Button)(f, "btnOK").PerformClick())
                                   End Sub)
            Assert.Equal(DialogResult.OK, cal.DialogResult)
            Assert.Equal(#1/1/2026#, cal.datFromDate)
            ' datToDate is read back from what was typed in the To box, not from its first value.
            Assert.Equal(#2/15/2026#, cal.datToDate)
        End Using
    End Sub
End Class
