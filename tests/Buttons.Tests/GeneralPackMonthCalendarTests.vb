' 074 GeneralPack MonthCalendar: a date picked schedules an activity of the chosen type for the contact.
Imports ActHost
Imports Act.Framework.Activities

<Collection("Host")>
Public Class GeneralPackMonthCalendarTests
    Implements IClassFixture(Of ButtonsFixture)

    ''' <summary>
    ''' The host launched once by the shared ButtonsFixture.
    ''' </summary>
    Private ReadOnly Fixture As HostFixture

    ''' <summary>
    ''' Each test starts on the contact detail view with the trial state reset.
    ''' </summary>
    Public Sub New(ByVal launched As ButtonsFixture)
        Dim fixture = launched.Host
        Me.Fixture = fixture
        fixture.App.Show()
        fixture.App.ShowDetailView("Contact")
        TrialUsed(Nothing)
    End Sub

    Private ReadOnly Property Calendar As MonthCalendar
        Get
            ' Cast to MonthCalendar so SelectionRange and OnDateSelected can be used directly.
            Return CType(Fixture.LayoutControl("Fenmelix.GeneralPack.MonthCalendar.Component.MonthCalendar"), MonthCalendar)
        End Get
    End Property

    ''' <summary>Picks the days on the calendar as a click does and answers the windows that opens: the
    ''' schedule dialog with that regarding and OK.</summary>
    Private Function Pick(ByVal first As Date, ByVal last As Date, ByVal regarding As String) As List(Of String)
        ' Set first so that the control's own selection matches the range the event arguments
        ' carry.
        Calendar.SelectionRange = New SelectionRange(first, last)
        ' OnDateSelected is protected, so reflection raises it as a pick would. The list returned
        ' names each window that opened, and the window of type name "Form" is answered by filling
        ' Regarding and pressing OK.
        Return Shown(Sub() GetType(MonthCalendar).GetMethod("OnDateSelected", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Calendar, {New DateRangeEventArgs(first, last)}),
                     New Dictionary(Of String, Action(Of Form)) From {{"Form", Sub(f)
                                                                                   Find(Of TextBox)(f, "txtRegarding").Text = regarding
                                                                                   Find(Of Button)(f, "btnOK").PerformClick()
                                                                               End Sub}})
    End Function

    ''' <summary>
    ''' Gives the current contact's single activity with that regarding, or Nothing when none
    ''' exists. Each test uses its own regarding text because SingleOrDefault throws on two matches.
    ''' </summary>
    Private Function Scheduled(ByVal regarding As String) As Activity
        Dim contact = Fixture.App.ApplicationState.CurrentContact
        Return Fixture.App.ActFramework.Activities.GetActivitiesForContact(Nothing, Nothing, contact, Nothing).Cast(Of Activity)().SingleOrDefault(Function(a) a.Regarding = regarding)
    End Function

    <Fact>
    Public Sub PickedDateSchedulesTheTypeForTheContactAtEight()
        ' The default type decides the type of the activity a pick schedules.
        CObj(Calendar).DefaultActivityType = "Meeting"
        ' One day picked, three days ahead: if today is the 10th, the activity is expected on the
        ' 13th at 08:00.
        Dim day = Today.AddDays(3)
        Assert.Equal({"Form"}, Pick(day, day, "picked day"))
        Dim activity = Scheduled("picked day")
        Assert.NotNull(activity)
        Assert.Equal(day.AddHours(8), activity.OccurTime)
        ' The stored type ID is resolved back to its name to compare with "Meeting".
        Assert.Equal("Meeting", Fixture.App.ActFramework.Activities.GetActivityType(activity.ActivityTypeId).Name)
    End Sub

    <Fact>
    Public Sub PickedDaysAreScheduledFromEightOnTheFirstToFiveOnTheLast()
        ' Days 5 to 7 from today are picked: the start is expected at 08:00 on day 5 and the end
        ' at 17:00 on day 7.
        Dim first = Today.AddDays(5)
        Assert.Equal({"Form"}, Pick(first, first.AddDays(2), "picked days"))
        Dim activity = Scheduled("picked days")
        Assert.Equal(first.AddHours(8), activity.OccurTime)
        Assert.Equal(first.AddDays(2).AddHours(17), activity.EndTime)
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverThePickSchedulesNothing()
        Try
            TrialUsed(22)
            Dim day = Today.AddDays(4)
            ' Past the trial, the pick opens only the trial window, and no activity with that
            ' regarding exists afterwards.
            Assert.Equal({"FormTrial"}, Pick(day, day, "after trial"))
            Assert.Null(Scheduled("after trial"))
        Finally
            TrialUsed(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub DesignerFilterVerbOffersTheActivityTypesWithTheCurrentOneChosen()
        ' Built from the type alone, with no detail view, so the designer hosts a fresh calendar
        ' whose verbs can be run.
        Dim designer As New LayoutDesigner(Calendar.GetType())
        Dim offered As String() = Nothing, chosen As Object = Nothing
        Try
            ' The verb's window is read before it is changed: its items and its selection are
            ' captured, then To-do is chosen and confirmed.
            Assert.Equal({"frmSelect"}, Shown(Sub() designer.RunVerb("Activity Filter..."), New Dictionary(Of String, Action(Of Form)) From {
                {"frmSelect", Sub(f)
                                  Dim list = Find(Of ListBox)(f, "lstTypes")
                                  offered = list.Items.Cast(Of String)().ToArray()
                                  chosen = list.SelectedItem
                                  list.SelectedItem = "To-do"
                                  Find(Of Button)(f, "btnOK").PerformClick()
                              End Sub}}))
            ' A fresh calendar is expected to offer these three types in this order with Call
            ' preselected, and OK writes the choice to DefaultActivityType.
            Assert.Equal({"Call", "Meeting", "To-do"}, offered)
            Assert.Equal("Call", chosen)
            Assert.Equal("To-do", CObj(designer.Control).DefaultActivityType)
        Finally
            designer.Surface.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RightClickShowsAbout()
        ' A right press at (5,5), raised through the protected OnMouseDown, opens only the
        ' registration window.
        Assert.Equal({"FormAboutReg"}, Shown(Sub() GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Calendar, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})))
    End Sub
End Class
