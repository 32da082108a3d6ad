' 107 LastActivityIndicator and 108 NextActivityIndicator: the last or next activity of the chosen
' types for the current record, looked up on a worker thread, shown as "date: regarding (user)".
Imports ActHost
Imports Microsoft.Win32

<Collection("Host")>
Public Class ActivityIndicatorTests
    Implements IClassFixture(Of HostFixture), IDisposable

    ''' <summary>
    ''' Full type names by which the fixture finds the controls the launcher placed and creates new
    ''' designers.
    ''' </summary>
    Private Const LastType As String = "Fenmelix.GeneralPack.LastActivityIndicator.Component.LastActivityIndicator"
    Private Const NextType As String = "Fenmelix.GeneralPack.NextActivityIndicator.Component.NextActivityIndicator"
    Private ReadOnly Fixture As HostFixture
    ''' <summary>
    ''' Every designer a test creates is added here, so Dispose can close each one's design surface
    ''' after the test.
    ''' </summary>
    Private ReadOnly Designers As New List(Of LayoutDesigner)

    ''' <summary>The pack's trial (code 810) as if it began that many days ago; Nothing starts it anew.</summary>
    Private Shared Sub TrialUsed(ByVal days As Integer?)
        ' CreateSubKey opens the key and creates it if it is missing, so setting or deleting
        ' values works on a fresh profile.
        Dim first = Registry.CurrentUser.CreateSubKey("Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion")
        Dim last = Registry.CurrentUser.CreateSubKey("Software\Classes\Software\Microsoft\Windows\CurrentVersion\")
        ' The value names are stored encrypted with the pack's own EncryptString, so the test
        ' encrypts the same way to reach the values the indicators read.
        Dim firstName = Fenmelix.ACTExpo.Crypto.EncryptString("FirstRun810"), lastName = Fenmelix.ACTExpo.Crypto.EncryptString("LastRun810")
        If days Is Nothing Then
            ' DeleteValue with False ignores a missing value, so resetting an already-fresh trial
            ' does not throw.
            first.DeleteValue(firstName, False) : last.DeleteValue(lastName, False)
        Else
            ' First run is set `days` days back and last run to now, so the elapsed trial time is
            ' `days`; 40 makes the indicator ask to register.
            first.SetValue(firstName, Fenmelix.ACTExpo.Crypto.EncryptString(Now.AddDays(-days.Value).ToString()))
            last.SetValue(lastName, Fenmelix.ACTExpo.Crypto.EncryptString(Now.ToString()))
        End If
    End Sub

    Public Sub New(ByVal fixture As HostFixture)
        Me.Fixture = fixture
        ContactAgeAsksForItsDateField(fixture)
        ' Each test begins with a fresh trial, so an expired trial from another test sharing the
        ' host cannot leak in.
        TrialUsed(Nothing)
    End Sub

    ''' <summary>Allison's activities of a week, scheduled once.</summary>
    Private Sub ScheduleAllisonsWeek()
        Dim state = Fixture.App.ApplicationState
        Dim allison = state.CurrentContactList(1)
        Dim activities = Fixture.App.ActFramework.Activities
        ' This makes the scheduling run only once: if the check-in call already exists, an earlier
        ' test in this shared host has added the week, and adding it again would duplicate the
        ' activities.
        If activities.GetActivitiesForContact(allison, Nothing).Any(Function(a) a.Regarding = "Check-in call") Then Return
        ' Four activities at 9:00 on days 3, 5, 9 and 12 of one month. With the default filter of
        ' Call and Meeting, the day-3 to-do is skipped and the day-5 meeting comes out as next.
        For Each a In {New With {.Type = "Call", .Day = 9, .Regarding = "Check-in call"},
                       New With {.Type = "Meeting", .Day = 5, .Regarding = "Follow-up meeting"},
                       New With {.Type = "To-do", .Day = 3, .Regarding = "Write minutes"},
                       New With {.Type = "Meeting", .Day = 12, .Regarding = "Planning"}}
            Dim t = activities.CreateActivity()
            t.Type = activities.GetActivityType(a.Type)
            t.Regarding = a.Regarding
            t.StartTime = New Date(2026, 11, a.Day, 9, 0, 0)
            t.ActivityContacts.Add(allison)
            t.Update()
        Next
    End Sub

    ''' <summary>Makes the contact current, moving away first so that the layout reloads it.</summary>
    Private Sub Show(ByVal index As Integer)
        Dim state = Fixture.App.ApplicationState
        ' Switching away first makes the final assignment a real change. (index + 1) Mod 3 is
        ' always another of the first three entries, e.g. 2 → 0, so the list must hold at least
        ' three contacts.
        state.CurrentContact = state.CurrentContactList((index + 1) Mod 3)
        state.CurrentContact = state.CurrentContactList(index)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Designers.ForEach(Sub(d) d.Surface.Dispose())
    End Sub

    ''' <summary>Waits for the worker thread's result, the window's messages handled meanwhile (the
    ''' thread stops the busy dots' timer on this thread): the text once it is more than dots.</summary>
    Private Shared Function Shown(ByVal indicator As Control) As String
        ' A ten-second ceiling: if no result comes, the current text is returned and the assertion
        ' reports it.
        Dim until = Now.AddSeconds(10)
        ' Nothing, empty text or dots only (Trim("."c) of "..." gives "") means the busy animation
        ' is still running.
        Do While Now < until AndAlso If(indicator.Text, "").Trim("."c) = ""
            ' Pumping messages lets the calls the worker thread marshals onto this thread run
            ' while the test waits.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Threading.Thread.Sleep(50)
        Return indicator.Text
    End Function

    Private Shared Function Expected(ByVal at As Date, ByVal regarding As String, ByVal user As String) As String
        ' The expected text drops the time because "Short date" formats only the date, in the
        ' current culture, e.g. "<date>: Pricing call (<user>)".
        Return Format(at, "Short date") & ": " & regarding & " (" & user & ")"
    End Function

    ''' <summary>An indicator of the type designed anew and saved onto a view's layout.</summary>
    Private Function PlaceOn(ByVal typeName As String, ByVal view As String) As Control
        Dim d = Fixture.Designer(typeName)
        Designers.Add(d)
        Dim placed = d.SaveTo(Fixture.App.DetailViews(view))
        ' Set late-bound through CObj, so "No activity" is the text the no-activity assertions
        ' compare with.
        CObj(placed).NoActivityText = "No activity"
        Return placed
    End Function

    Private Shared Sub Press(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        ' Reflection calls the protected Control method (OnMouseDown, OnDoubleClick), which raises
        ' the control's event as a real click would.
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    <Fact>
    Public Sub LastActivityOfContactCompanyGroupAndOpportunity()
        Dim state = Fixture.App.ApplicationState
        Dim last = Fixture.LayoutControl(LastType)
        ' The launcher's indicator gets the same no-activity text as the ones PlaceOn creates.
        CObj(last).NoActivityText = "No activity"
        Show(0)
        Assert.Equal(Expected(#3/2/2027 9:00AM#, "Quarterly review", "Chris Huffman"), Shown(last))
        ' The same indicator type is placed on the company, group and opportunity views; each one
        ' reads the current record of its own view.
        Dim company = PlaceOn(LastType, "Company")
        state.CurrentCompany = state.CurrentCompanyList(0)
        Assert.Equal(Expected(#3/4/2024 10:00AM#, "Kick-off", "Allison Mikola"), Shown(company))
        Dim group = PlaceOn(LastType, "Group")
        state.CurrentGroup = state.CurrentGroupList(0)
        Assert.Equal(Expected(#9/12/2018 4:00PM#, "Customer webinar", "Chris Huffman"), Shown(group))
        ' The second group has no activity of the counted types, so the no-activity text is shown.
        state.CurrentGroup = state.CurrentGroupList(1)
        Assert.Equal("No activity", Shown(group))
        Dim opportunity = PlaceOn(LastType, "Opportunity")
        state.CurrentOpportunity = state.CurrentOpportunityList(0)
        Assert.Equal(Expected(#6/1/2020 11:00AM#, "Pricing call", "Chris Huffman"), Shown(opportunity))
    End Sub

    <Fact>
    Public Sub ActivityFilterVerbPicksTheTypesThatCount()
        Dim d = Fixture.Designer(LastType)
        Designers.Add(d)
        ' Answer runs the verb and answers the frmSelect window; the assertion requires that
        ' window to be the only one reported.
        Assert.Equal({"frmSelect"}, Answer(Sub() d.RunVerb("Activity Filter..."), [When]("frmSelect", Sub(f)
                                                                                                       Dim types = CType(f.Controls.Find("lstTypes", True)(0), CheckedListBox)
                                                                                                       Assert.Equal({"Call", "Meeting", "To-do"}, types.Items.Cast(Of String)().ToArray())
                                                                                                       ' The default filter counts calls and meetings but
                                                                                                       ' not to-dos.
                                                                                                       Assert.Equal({"Call", "Meeting"}, types.CheckedItems.Cast(Of String)().ToArray())
                                                                                                       For i = 0 To 2
                                                                                                           ' Only index 2 (To-do) stays checked; the others are
                                                                                                           ' cleared.
                                                                                                           types.SetItemChecked(i, i = 2)
                                                                                                       Next
                                                                                                       CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                                                                                   End Sub)))
        ' The filter is kept as the checked type names, so with only To-do it reads "To-do".
        Assert.Equal("To-do", CObj(d.Control).ActivityFilter)
        Show(0)
        ' With only to-dos counted, the last activity becomes the "Send contract" to-do instead of
        ' the meeting the first test saw.
        Assert.Equal(Expected(#4/1/2027 9:00AM#, "Send contract", "Chris Huffman"), Shown(d.SaveTo(Fixture.App.DetailViews("Contact"))))
    End Sub

    <Fact>
    Public Sub NextIsTheEarliestOpenActivityOfTheChosenTypesWhateverItsDate()
        ScheduleAllisonsWeek()
        Dim [next] = Fixture.LayoutControl(NextType)
        CObj([next]).NoActivityText = "No activity"
        Show(1)
        ' The meeting on day 5 is shown rather than the to-do on day 3, because to-dos are outside
        ' the default filter.
        Assert.Equal(Expected(#11/5/2026 9:00AM#, "Follow-up meeting", "Chris Huffman"), Shown([next]))
        Show(0)
        Assert.StartsWith(Format(#1/11/2027#, "Short date") & ": Renewal call", Shown([next]))
    End Sub

    <Fact>
    Public Sub ClickShowsTheActivityInThePopUp()
        ScheduleAllisonsWeek()
        Dim [next] = PlaceOn(NextType, "Contact")
        Show(1)
        Assert.Contains("Follow-up meeting", Shown([next]))
        ' A single left click at (2,2) in client coordinates.
        Press([next], "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
        ' Single fails unless exactly one window named ActivityPopUp is open.
        Dim popUp = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Name = "ActivityPopUp")
        Assert.Equal("Follow-up meeting", popUp.Text)
        popUp.Close()
    End Sub

    <Fact>
    Public Sub DoubleClickEditsTheActivityOrSchedulesAMeetingWhenThereIsNone()
        ScheduleAllisonsWeek()
        Dim [next] = PlaceOn(NextType, "Contact")
        ' While in trial, the trial window comes up first; pressing its btnTry lets the
        ' double-click go on.
        Dim tryTrial = [When]("FormTrial", Sub(f) CType(f.Controls.Find("btnTry", True)(0), Button).PerformClick())
        Show(1)
        Assert.Contains("Follow-up meeting", Shown([next]))
        ' With an activity shown, the double-click leads, after the trial window, to the dialog
        ' that edits that activity.
        Assert.Equal({"FormTrial", "SchedDialogOwnerEdit"}, Answer(Sub() Press([next], "OnDoubleClick", EventArgs.Empty), tryTrial))
        ' Each activity of the third contact is cleared, and the next assertion expects the
        ' indicator to show none.
        For Each open In Fixture.App.ActFramework.Activities.GetActivitiesForContact(Fixture.App.ApplicationState.CurrentContactList(2), Nothing)
            open.Clear()
        Next
        Show(2)
        Assert.Equal("No activity", Shown([next]))
        ' With nothing shown, the double-click instead opens a window named "Form", titled
        ' Schedule Meeting.
        Dim asked = Answer(Sub() Press([next], "OnDoubleClick", EventArgs.Empty), tryTrial,
                           [When]("Form", Sub(f)
                                              Assert.Equal("Schedule Meeting", f.Text)
                                              f.Controls.Find("txtRegarding", True)(0).Text = "First meeting"
                                              ' The meeting starts yesterday, yet it must still be
                                              ' shown: the next activity is the earliest open one,
                                              ' whatever its date.
                                              CType(f.Controls.Find("dtpStart", True)(0), DateTimePicker).Value = Date.Today.AddDays(-1)
                                              CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                          End Sub))
        Assert.Equal({"FormTrial", "Form"}, asked)
        Assert.Contains("First meeting", Shown([next]))
    End Sub

    <Fact>
    Public Sub OnceThePackTrialIsOverItAsksToRegister()
        Dim state = Fixture.App.ApplicationState
        Try
            ' Forty days into the trial, the indicator shows "Click to register" instead of an
            ' activity.
            TrialUsed(40)
            Show(0)
            Dim last = Fixture.LayoutControl(LastType)
            Assert.Equal("Click to register", last.Text)
            ' The mouse-down must open a window whose name begins with FormAbout.
            Assert.Contains(Answer(Sub() Press(last, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))), Function(window) window.StartsWith("FormAbout"))
        Finally
            ' Reset in Finally, so a failed assertion cannot leave the trial expired for other
            ' tests in the shared host.
            TrialUsed(Nothing)
        End Try
    End Sub
End Class
