' 109 PurgeNotesHistory: its command's window sets the criteria (dates, users, types, Regarding)
' and purges, after asking, the histories or notes of the current record or lookup that meet them,
' logging the run, or reports their counts per history type (of every type where none is chosen).
Imports Fenmelix.PurgeNotesHistory

''' <summary>
''' Shares the one host with PurgeHistoryTests, so histories added there stay in the data file.
''' </summary>
<Collection("Maintenance")>
Public Class PurgeNotesHistoryTests
    Private ReadOnly F As MaintenanceHost
    ''' <summary>
    ''' The command's Tools-menu URN, used both to run it and to find it in the menu.
    ''' </summary>
    Private Const Urn As String = "act-ui://com.act/application/menu/tools/Purge Notes-History"

    Public Sub New(ByVal fixture As MaintenanceHost)
        F = fixture
    End Sub

    ''' <summary>The criteria the command's window shows: every date, user and type unless given.</summary>
    Private Shared Sub Criteria(ByVal kind As Plugin.RecordType, ByVal target As Plugin.Lookup, ByVal regarding As String, ByVal startsWith As Boolean,
                                Optional ByVal types As String() = Nothing, Optional ByVal dates As Date() = Nothing, Optional ByVal users As String() = Nothing)
        Plugin.iType = kind : Plugin.iLookup = target
        Plugin.sRegardingSearched = regarding : Plugin.bStartRegarding = startsWith
        Plugin.sSelectedTypes = If(types, New String(0) {})
        ' A date range or a user list turns off the matching "all" flag; when neither is given,
        ' every date and every user qualify.
        Plugin.bAllDates = dates Is Nothing : If dates IsNot Nothing Then Plugin.dDates = dates
        Plugin.bAllUsers = users Is Nothing : If users IsNot Nothing Then Plugin.sSelectedUsers = users
    End Sub

    ''' <summary>Runs the add-on's command, Purge in its window, and closes its progress window once
    ''' the run says OK; returns the log it wrote.</summary>
    Private Function Purge() As String
        ' Through presses Purge and answers Yes to the question; the lambda only closes the
        ' progress window once the run shows OK.
        MaintenanceHost.Answer(Sub() Assert.True(F.App.RunCommand(Urn)),
                               MaintenanceHost.Through("btnPurge", Sub(f) If TypeOf f Is FormPB AndAlso MaintenanceHost.Find(Of Button)(f, "btnCancel").Text = "OK" Then MaintenanceHost.Find(Of Button)(f, "btnCancel").PerformClick()))
        ' The whole log text is returned, and the tests check it with Contains.
        Return IO.File.ReadAllText(Plugin.LogFile)
    End Function

    <Fact>
    Public Sub ItsCommandIsInTheToolsMenuFromLogon()
        ' Added at logon for the view the host shows then, the contact detail view.
        Dim tools = F.App.Explorer.CommandBarCollection("Connected Menus").ControlCollection("act-ui://com.act/application/menu/tools")
        ' The command must be one of the Tools menu's sub-items.
        Assert.Contains(Urn, tools.SubItems.Select(Function(s) s.Urn))
    End Sub

    <Fact>
    Public Sub PurgesTheCurrentContactsHistoriesStartingWithTheText()
        Dim c = F.Contact(1)
        F.AddHistory(c, "Call Completed", "Call back about renewal", #11/2/2026#)
        F.AddHistory(c, "Call Completed", "Renewal call", #11/3/2026#)
        ' "CALL" in capitals with starts-with: "Call back about renewal" matches and is purged;
        ' "Renewal call" has the text only at its end and stays; the log counts the one deletion.
        Criteria(Plugin.RecordType.History, Plugin.Lookup.CurrentRecord, "CALL", True)
        Dim log = Purge()
        Assert.DoesNotContain("Call back about renewal", F.Regardings(c))
        Assert.Contains("Renewal call", F.Regardings(c))
        Assert.Contains("Regarding: Start with 'CALL'", log)
        Assert.Contains("Target: Current record", log)
        Assert.Contains("1 history records deleted.", log)
    End Sub

    <Fact>
    Public Sub TheWindowSetsTheCriteriaAndPurgesOnlyOnceTheUserSaysYes()
        Dim c = F.Contact(1)
        F.AddHistory(c, "To-do Done", "Typed in the window", #11/11/2026#)
        F.AddHistory(c, "Call Completed", "Typed but kept", #11/11/2026#)
        ' The fields are set to Notes, current lookup and no text, so the window's controls below
        ' must override them, and the log shows that they do.
        Criteria(Plugin.RecordType.Notes, Plugin.Lookup.CurrentLookup, "", False)
        ' The first run answers No and must keep the history; the second answers Yes and must
        ' purge it.
        For Each reply In {DialogResult.No, DialogResult.Yes}
            MaintenanceHost.Answer(Sub() Assert.True(F.App.RunCommand(Urn)),
                                   Sub(f)
                                       Select Case f.GetType().Name
                                           Case "FormMain"
                                               ' Tag marks this window as filled, so later ticks do
                                               ' not set it or click again.
                                               If f.Tag IsNot Nothing Then Return
                                               f.Tag = "set"
                                               MaintenanceHost.Find(Of RadioButton)(f, "rbHistories").Checked = True
                                               MaintenanceHost.Find(Of RadioButton)(f, "rbCurrentRecord").Checked = True
                                               Dim types = MaintenanceHost.Find(Of CheckedListBox)(f, "clbTypes")
                                               types.SetItemChecked(types.Items.IndexOf("To-do Done"), True)
                                               MaintenanceHost.Find(Of TextBox)(f, "txtRegarding").Text = "Typed"
                                               MaintenanceHost.Find(Of RadioButton)(f, "rbStartsWith").Checked = True
                                               ' The deferred click lets this tick handler return
                                               ' first; the question box the click opens is then
                                               ' answered by later ticks firing inside its modal
                                               ' loop.
                                               f.BeginInvoke(Sub()
                                                                 MaintenanceHost.Find(Of Button)(f, "btnPurge").PerformClick()
                                                                 f.Close()
                                                             End Sub)
                                           Case "MessageBoxForm"
                                               f.DialogResult = reply
                                           Case "FormPB"
                                               If MaintenanceHost.Find(Of Button)(f, "btnCancel").Text = "OK" Then MaintenanceHost.Find(Of Button)(f, "btnCancel").PerformClick()
                                       End Select
                                   End Sub)
            ' The history is still there after No and gone after Yes.
            Assert.Equal(reply = DialogResult.No, F.Regardings(c).Contains("Typed in the window"))
        Next
        ' It also starts with "Typed", but its type was not ticked, so it stays.
        Assert.Contains("Typed but kept", F.Regardings(c))
        Dim log = IO.File.ReadAllText(Plugin.LogFile)
        ' The log shows the criteria set in the window, not the ones written by Criteria.
        Assert.Contains("Types: To-do Done", log)
        Assert.Contains("Regarding: Start with 'Typed'", log)
    End Sub

    <Fact>
    Public Sub PurgesOnlyHistoriesWithinTheDatesOfTheChosenTypesAndUsers()
        Dim c = F.Contact(2)
        F.AddHistory(c, "Meeting Held", "Quarterly review one", #10/10/2026#)
        F.AddHistory(c, "Meeting Held", "Quarterly review two", #9/10/2026#)
        F.AddHistory(c, "Call Completed", "Quarterly review three", #10/12/2026#)
        ' Only "one" meets every rule: "two" is a Meeting Held outside the date range, and "three"
        ' is in range but of another type; "one" goes only if the listed user matches its manager,
        ' which AddHistory sets to the logged-on user.
        Criteria(Plugin.RecordType.History, Plugin.Lookup.CurrentRecord, "review", False, {"Meeting Held"}, {#10/1/2026#, #10/31/2026#}, {"Chris Huffman"})
        Dim log = Purge()
        ' The survivors are sorted, because the order of the histories is not fixed.
        Assert.Equal({"Quarterly review three", "Quarterly review two"}, F.Regardings(c).Where(Function(r) r.StartsWith("Quarterly")).OrderBy(Function(r) r))
        Assert.Contains("Types: Meeting Held", log)
        Assert.Contains("Regarding: Contains 'review'", log)
        ' Another user's histories stay.
        F.AddHistory(c, "Meeting Held", "Quarterly review four", #10/10/2026#)
        ' All dates and types are allowed again and only the user differs, so "four" must stay.
        Criteria(Plugin.RecordType.History, Plugin.Lookup.CurrentRecord, "review", False, users:={"Allison Mikola"})
        Purge()
        Assert.Contains("Quarterly review four", F.Regardings(c))
    End Sub

    <Fact>
    Public Sub BlankPurgesOnlyHistoriesWithoutText()
        Dim c = F.Contact(2)
        F.AddHistory(c, "To-do Done", "", #11/5/2026#)
        F.AddHistory(c, "To-do Done", "Kept to-do", #11/5/2026#)
        Dim before = F.Regardings(c).Length
        ' "<blank>" is a special value that matches histories with no Regarding text, not the
        ' literal string.
        Criteria(Plugin.RecordType.History, Plugin.Lookup.CurrentRecord, "<blank>", False)
        Purge()
        ' Exactly one history goes, the one with empty text.
        Assert.Equal(before - 1, F.Regardings(c).Length)
        Assert.Contains("Kept to-do", F.Regardings(c))
        ' Nothing is mapped to "", so the check fails if either an empty or a missing Regarding is
        ' left.
        Assert.DoesNotContain("", F.Regardings(c).Select(Function(r) If(r, "")))
    End Sub

    <Fact>
    Public Sub PurgesTheHistoriesOfEveryContactOfTheCurrentLookup()
        Dim one = F.Contact(1), two = F.Contact(2)
        F.AddHistory(one, "Call Attempted", "Lookup purge", #11/6/2026#)
        F.AddHistory(two, "Call Attempted", "Lookup purge", #11/6/2026#)
        ' Contact(2) also made contact 2 current, but the lookup now holds both contacts, and
        ' CurrentLookup covers both.
        F.App.ApplicationState.CurrentContactList = F.App.ActFramework.Contacts.GetContactsByID(Nothing, {one.ID, two.ID})
        Criteria(Plugin.RecordType.History, Plugin.Lookup.CurrentLookup, "Lookup purge", True)
        Dim log = Purge()
        Assert.DoesNotContain("Lookup purge", F.Regardings(one))
        Assert.DoesNotContain("Lookup purge", F.Regardings(two))
        ' The log counts the contacts processed in the lookup.
        Assert.Contains("Current lookup processed: 2 Contact records processed.", log)
    End Sub

    <Fact>
    Public Sub AllRecordsPurgesTheHistoriesOfAContactOutsideTheCurrentLookup()
        Dim one = F.Contact(1), two = F.Contact(2)
        F.AddHistory(two, "Call Attempted", "Everyone purge", #11/7/2026#)
        ' The lookup holds only contact 1, yet All still reaches contact 2.
        F.App.ApplicationState.CurrentContactList = F.App.ActFramework.Contacts.GetContactsByID(Nothing, {one.ID})
        Criteria(Plugin.RecordType.History, Plugin.Lookup.All, "Everyone purge", True)
        Dim log = Purge()
        Assert.DoesNotContain("Everyone purge", F.Regardings(two))
        Assert.Contains("Target: All records", log)
    End Sub

    <Fact>
    Public Sub ANoteSharedWithAnotherContactIsOnlyUnlinked()
        Dim c = F.Contact(3)
        Dim notes = Function(x As Act.Framework.Contacts.Contact) F.App.ActFramework.Notes.GetNotes(Nothing, x, Nothing, True).Select(Function(n) n.NoteText).ToArray()
        Criteria(Plugin.RecordType.Notes, Plugin.Lookup.CurrentRecord, "Sent", True)
        Dim log = Purge()
        ' No notes of contact 3 may remain, so every note it had in the file must start with
        ' "Sent".
        Assert.Empty(notes(c))
        ' Contact 2 is loaded by the same ID pattern that Contact uses, without making it current.
        Dim other = F.App.ActFramework.Contacts.GetContactsByID(Nothing, {New Guid("c0000000-0000-4000-8000-000000000002")})(0)
        ' The note shared with contact 2 still exists for contact 2, so it was unlinked from
        ' contact 3 rather than deleted.
        Assert.Contains("Sent the joint proposal.", notes(other))
        Assert.Contains("Record Type: Notes", log)
    End Sub

    <Fact>
    Public Sub TheReportCountsTheMatchingHistoriesPerType()
        Dim c = F.Contact(1)
        F.AddHistory(c, "Call Left Message", "Report me", #11/7/2026#)
        F.AddHistory(c, "Call Left Message", "Report me too", #11/7/2026#)
        F.AddHistory(c, "Meeting Not Held", "Report me as well", #11/7/2026#)
        ' Three types are ticked, but no history matches "To-do Not Done", so the report gives two
        ' rows and a total of three.
        Criteria(Plugin.RecordType.History, Plugin.Lookup.CurrentRecord, "Report", True, {"Call Left Message", "To-do Not Done", "Meeting Not Held"})
        Dim report = MaintenanceHost.Report(Sub() Assert.True(F.App.RunCommand(Urn)))
        Dim rows = report.Item1, total = report.Item2
        ' The rows are sorted before comparing, because the report's order is not asserted.
        Assert.Equal({"Call Left Message=2", "Meeting Not Held=1"}, rows.OrderBy(Function(r) r))
        Assert.Equal("3 records found.", total)
        Assert.Contains("Report me", F.Regardings(c))
    End Sub

    <Fact>
    Public Sub TheReportWithNoTypeTickedCountsTheHistoriesOfEveryType()
        Dim c = F.Contact(2)
        F.AddHistory(c, "Call Completed", "Every type one", #11/12/2026#)
        F.AddHistory(c, "To-do Done", "Every type two", #11/12/2026#)
        F.AddHistory(c, "Meeting Held", "Every type three", #11/12/2026#)
        Criteria(Plugin.RecordType.History, Plugin.Lookup.CurrentRecord, "Every type", True)
        Dim report = MaintenanceHost.Report(Sub() Assert.True(F.App.RunCommand(Urn)))
        ' No ticked type gives a single row with an empty type that counts all three histories of
        ' different types.
        Assert.Equal({"=3"}, report.Item1)
        Assert.Equal("3 records found.", report.Item2)
    End Sub
End Class
