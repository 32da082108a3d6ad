' 118 MultipleActivitiesReschedule: the task list's command reschedules the selected activities to
' today, tomorrow or a date, at their own time or a new one, their duration kept; recurring ones are
' skipped and counted; About.
Imports Act.Framework.Activities

''' <summary>
''' Test classes in the "Activities" collection share one host fixture and do not run in parallel
''' with each other.
''' </summary>
<Collection("Activities")>
Public Class MultipleActivitiesRescheduleTests
    Private Const Urn As String = "act-ui://com.act/application/menu/tools/Multiple Activities Reschedule"
    Private ReadOnly F As HostFixture

    Public Sub New(ByVal fixture As ActivitiesHost)
        F = fixture
    End Sub

    ''' <summary>New activities of that regarding, 10:15 to 10:45 on 2 March 2029 (the first one recurring when asked).</summary>
    Private Function Schedule(ByVal regardings As String(), Optional ByVal firstRecurring As Boolean = False) As List(Of Activity)
        Dim manager = F.App.ActFramework.Activities
        For Each r In regardings
            Dim t = manager.CreateActivity()
            t.Regarding = r
            ' Every activity runs from 10:15 to 10:45 on 2 March 2029, 30 minutes, so a kept
            ' duration shows as an end time 30 minutes after the start.
            t.StartTime = New Date(2029, 3, 2, 10, 15, 0)
            t.EndTime = New Date(2029, 3, 2, 10, 45, 0)
            t.Update()
        Next
        ' Regardings must be unique on that day, because activities from earlier tests stay in the
        ' database.
        Dim made = manager.GetActivities(New Date(2029, 3, 2), New Date(2029, 3, 2)).Where(Function(a) regardings.Contains(a.Regarding)).ToList()
        If firstRecurring Then
            ' Reads the activity's private Row field and sets RECURRING on made(0). The same list
            ' is returned, so the caller's index 0 is the marked activity.
            Dim row = CType(GetType(Activity).GetField("Row", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(made(0)), Data.DataRow)
            ' The column is added only if it is missing, because it may already exist from an
            ' earlier call.
            If Not row.Table.Columns.Contains("RECURRING") Then row.Table.Columns.Add("RECURRING")
            row("RECURRING") = "true"
        End If
        Return made
    End Function

    ''' <summary>Shows the task list with those activities selected and runs the command on them; the action works the window.</summary>
    Private Sub Reschedule(ByVal acts As List(Of Activity), ByVal work As Action(Of Form))
        F.App.ShowTaskList()
        Dim grid = F.App.TaskView.Controls.Find("grid", True).OfType(Of DataGridView)().Single()
        grid.ClearSelection()
        For Each row As C1.Win.C1FlexGrid.Row In grid.Rows
            ' Each row is set explicitly, so rows left from earlier tests are deselected and only
            ' the given activities are selected.
            row.Selected = acts.Any(Function(a) a.ActivityId = CType(row.DataSource, Activity).ActivityId)
        Next
        Dialogs.Run("frmReschedule", work, Sub() F.App.RunCommand(Urn))
    End Sub

    Private Shared Function Times(ByVal a As Activity) As String
        ' Gives the start date and both times, for example "2029-03-02 10:15-10:45", so one string
        ' checks the date, time and duration.
        Return a.StartTime.ToString("yyyy-MM-dd HH:mm") & "-" & a.EndTime.ToString("HH:mm")
    End Function

    <Fact>
    Public Sub TomorrowAtTheSameTimeMovesEverySelectedActivityKeepingItsDuration()
        Dim acts = Schedule({"Move me A", "Move me B"})
        Dim other = Schedule({"Stay here"}).Single()
        Reschedule(acts, Sub(w)
                             Find(Of RadioButton)(w, "rbDateTomorrow").Checked = True
                             Find(Of Button)(w, "btnOK").PerformClick()
                         End Sub)
        ' Tomorrow at the original 10:15, still ending 30 minutes later.
        Dim expected = Today.AddDays(1).ToString("yyyy-MM-dd") & " 10:15-10:45"
        Assert.All(acts, Sub(a) Assert.Equal(expected, Times(a)))
        Assert.Equal("2029-03-02 10:15-10:45", Times(other))
    End Sub

    <Fact>
    Public Sub CustomDateWithANewTimeTakesThePickersDateAndTime()
        Dim acts = Schedule({"New time"})
        Reschedule(acts, Sub(w)
                             ' Setting the date alone selects the custom date option, as the next
                             ' line checks.
                             Find(Of DateTimePicker)(w, "dtNewDate").Value = New Date(2030, 5, 6, 22, 0, 0)
                             Assert.True(Find(Of RadioButton)(w, "rbDateCustom").Checked)
                             Find(Of RadioButton)(w, "rbTimeNew").Checked = True
                             ' Only the time of day is taken from this picker; its date in 2001 is
                             ' ignored. The end is 14:50 because the 30-minute length is kept.
                             Find(Of DateTimePicker)(w, "dtTime").Value = New Date(2001, 1, 1, 14, 20, 0)
                             Find(Of Button)(w, "btnOK").PerformClick()
                         End Sub)
        Assert.Equal("2030-05-06 14:20-14:50", Times(acts.Single()))
    End Sub

    <Fact>
    Public Sub RecurringActivitiesAreSkippedAndCounted()
        Dim acts = Schedule({"Recurring one", "Single one"}, True)
        Dim said = ""
        ' OK brings up a message box, and its text is captured.
        Reschedule(acts, Sub(w) Dialogs.Run("MessageBoxForm", Sub(b) said = MessageText(b), Sub() Find(Of Button)(w, "btnOK").PerformClick()))
        Assert.Equal("1 recurring activity skipped.", said)
        Assert.Equal("2029-03-02 10:15-10:45", Times(acts(0)))
        ' The other activity moves to today, the window's default, at its own time.
        Assert.Equal(Today.ToString("yyyy-MM-dd") & " 10:15-10:45", Times(acts(1)))
    End Sub

    <Fact>
    Public Sub TodayOffersTheNextFiveMinuteMarkAndCancelChangesNothing()
        Dim acts = Schedule({"Cancelled"})
        Reschedule(acts, Sub(w)
                             Dim t = Find(Of DateTimePicker)(w, "dtTime").Value
                             ' The offered time falls on a five-minute mark within five minutes of
                             ' now.
                             Assert.Equal(0, t.Minute Mod 5)
                             Assert.InRange(t, Now.AddSeconds(-5), Now.AddMinutes(5))
                             Find(Of Button)(w, "btnCancel").PerformClick()
                         End Sub)
        ' Cancel leaves the activity where it was.
        Assert.Equal("2029-03-02 10:15-10:45", Times(acts.Single()))
    End Sub

    <Fact>
    Public Sub AboutShowsTheAddOn()
        ' An empty selection is enough to open the window; About is reached from the first menu's
        ' drop-down.
        Reschedule(New List(Of Activity), Sub(w) Dialogs.Run("FormAboutFree", Sub(a) Assert.Contains("Multiple Activities Reschedule", a.Text), Sub() CType(Find(Of MenuStrip)(w, "MenuStrip1").Items(0), ToolStripMenuItem).DropDownItems("AboutToolStripMenuItem").PerformClick()))
    End Sub
End Class
