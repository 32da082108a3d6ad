' 126 OpportunityStageTracking: a stage picked on the opportunity layout is logged in the stage
' history table (EXPO_OSTHIST) with its process, number and start, and two stages started at one time
' stay two when the days are recalculated; the add-on is made for hosts up to v20, so on this host
' (v22) its version check refuses its window and its view hooks (stage tab, colour coding, Lookup
' Stages, beacons), with its own message.
Imports Act.Framework.CustomEntities

<Collection("Activities")>
Public Class OpportunityStageTrackingTests
    ''' <summary>
    ''' Shared host of the "Activities" collection, so the opportunity's stage and the history table
    ''' carry over between tests; the tests therefore compare counts and the newest rows instead of
    ''' expecting an empty table.
    ''' </summary>
    Private ReadOnly F As HostFixture
    ''' <summary>
    ''' Each test gets a new instance, so this holds only the message texts answered during that
    ''' test's picks, which the test that changes stages later filters.
    ''' </summary>
    Private ReadOnly Said As New List(Of String)

    Public Sub New(ByVal fixture As ActivitiesHost)
        F = fixture
    End Sub

    ''' <summary>
    ''' Reads every row of the stage history table through its sub-entity manager; the tests take
    ''' the rows in the order returned and rely on newer rows coming after older ones (Skip(before),
    ''' Last).
    ''' </summary>
    Private Function History() As List(Of Fenmelix.OpportunityStageTracking.OSTHistory)
        Dim fm = F.App.ActFramework
        Dim table = fm.CustomEntities.GetCustomEntityDescriptor("EXPO_OSTHIST")
        Return fm.CustomEntities.GetSubEntityManager(Of Fenmelix.OpportunityStageTracking.OSTHistory)(table).GetCustomEntities().Cast(Of Fenmelix.OpportunityStageTracking.OSTHistory)().ToList()
    End Function

    ''' <summary>Picks the choice in the opportunity layout's process or stage box, answering the messages that follow.</summary>
    Private Sub Pick(ByVal kind As String, ByVal choice As String)
        F.App.ShowDetailView("Opportunity")
        ' Searches the whole layout recursively; Single fails unless exactly one drop-down button
        ' has a great-grandparent tagged with kind ("Stage" or "Process").
        Dim box = F.App.DetailViews("Opportunity").Controls.Find("dropDownButton", True).Single(Function(b) CStr(b.Parent.Parent.Parent.Tag) = kind)
        Using AnswerMessages(Said)
            ' OnClick is protected, so it is raised by reflection to open the choice list as a
            ' click would.
            GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
            Dim list = CType(box.Parent.Parent.Parent, Act.UI.OpportunityView.OpportunityListControl).Choices
            list.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = choice).PerformClick()
            ' Pumps messages for one second while messages are still being answered, so whatever
            ' the stage change triggers runs before the Using block ends.
            Dim until = Now.AddSeconds(1)
            While Now < until
                Application.DoEvents()
            End While
        End Using
    End Sub

    <Fact>
    Public Sub AStagePickedOnTheLayoutIsLoggedWithItsNumberProcessAndStart()
        Dim opp = F.App.ActFramework.Opportunities.GetOpportunities(Nothing).Single(Function(o) o.Name = "Demo Corp renewal")
        F.App.ApplicationState.CurrentOpportunity = opp
        ' Counted first so that exactly one new row must follow; Single after Skip fails on none
        ' or on two.
        Dim before = History().Count
        Pick("Stage", "Prospect")
        Assert.Equal("Prospect", opp.Stage.Name)
        Dim logged = History().Skip(before).Single()
        ' The logged stage name carries its number prefix ("1. Prospect") while the opportunity's
        ' stage name does not; the ID is stored as text.
        Assert.Equal({"1. Prospect", "Standard Sales", opp.Stage.ID.ToString()}, {logged.StageName, logged.ProcessName, logged.StageID})
        Assert.InRange(logged.StartDate, Now.AddMinutes(-1), Now)
        ' No days yet: the row is the open stage.
        Assert.Null(logged.Days)
        Assert.Equal(opp.ID, logged.GetOpportunities(Nothing).Single().ID)
    End Sub

    <Fact>
    Public Sub ItsVersionCheckRefusesItsWindowAndItsViewHooksOnThisHost()
        ' The fixture has already recorded at least one refusal before this test runs.
        Dim refused = ActivitiesHost.Refusals.Count
        Assert.True(refused > 0)
        Assert.StartsWith("This add-on is designed to work with Act! 2013 to v20.", ActivitiesHost.Refusals(0))
        F.App.RunCommand("act-ui://com.act/application/menu/tools/Opportunity Stage Tracking")
        ' Running the tools command adds exactly one refusal and opens no window of type
        ' frmInterface.
        Assert.Equal(refused + 1, ActivitiesHost.Refusals.Count)
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(x) x.GetType().Name = "frmInterface")
        F.App.ShowDetailView("Opportunity")
        Assert.Empty(F.App.DetailViews("Opportunity").Controls.Find("ExpoOST", True))
    End Sub

    <Fact>
    Public Sub ANewStageClosesTheOpenOneWithItsDaysAndSaysNothing()
        Dim opp = F.App.ActFramework.Opportunities.GetOpportunities(Nothing).Single(Function(o) o.Name = "Demo Corp renewal")
        F.App.ApplicationState.CurrentOpportunity = opp
        ' Re-evaluated on each call, so two picks always change the stage twice, whichever of the
        ' two stages earlier tests left.
        Dim other = Function() If(opp.Stage.Name = "Prospect", "Proposal", "Prospect")
        Pick("Stage", other())
        Dim first = opp.Stage.ID.ToString()
        Pick("Stage", other())
        ' Only the version-check refusal may have been said.
        Assert.Empty(Said.Where(Function(t) Not t.StartsWith("This add-on is designed")))
        Dim mine = History().Where(Function(h) h.GetOpportunities(Nothing).Cast(Of Act.Framework.Opportunities.Opportunity)().Any(Function(o) o.ID = opp.ID)).ToList()
        ' Exactly one row of this opportunity stays open, and it is the current stage.
        Assert.Equal(opp.Stage.ID.ToString(), mine.Single(Function(h) h.Days Is Nothing).StageID)
        ' The first stage's latest row is closed with 0 days, since both picks fall within
        ' seconds.
        Assert.Equal(New Integer?(0), mine.Last(Function(h) h.StageID = first).Days)
    End Sub

    <Fact>
    Public Sub TwoStagesStartedAtOneTimeStayTwoWhenTheDaysAreRecalculated()
        Dim opp = F.App.ActFramework.Opportunities.GetOpportunities(Nothing).Single(Function(o) o.Name = "Demo Corp renewal")
        F.App.ApplicationState.CurrentOpportunity = opp
        Dim table = F.App.ActFramework.CustomEntities.GetSubEntityManager(Of Fenmelix.OpportunityStageTracking.OSTHistory)(F.App.ActFramework.CustomEntities.GetCustomEntityDescriptor("EXPO_OSTHIST"))
        ' Taken once so both rows get the identical start.
        Dim start = Now
        For i = 1 To 2
            Dim h = table.CreateCustomEntity()
            h.StageID = opp.Stage.ID.ToString() : h.StartDate = start
            h.SetOpportunities(F.App.ActFramework.Opportunities.GetOpportunityAsOpportunityList(opp))
            h.Update()
        Next
        Dim mine = History().Where(Function(h) h.GetOpportunities(Nothing).Cast(Of Act.Framework.Opportunities.Opportunity)().Any(Function(o) o.ID = opp.ID)).ToList()
        ' The two rows just made, as the history lists newest last.
        Dim earlier = mine(mine.Count - 2), later = mine.Last()
        ' As the stage tab's edit and delete of entries run it (Friend).
        F.Host.Plugins.Single(Function(p) p.GetType().FullName = "Fenmelix.OpportunityStageTracking.Plugin").GetType().GetMethod("RecalculateDays", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {mine})
        Assert.Equal(later.ID, mine.Single(Function(h) h.Days Is Nothing).ID)
        Assert.Equal(New Integer?(0), earlier.Days)
        ' The later of the tied rows is moved one second on, e.g. 10:00:00 becomes 10:00:01, which
        ' keeps the two rows distinct.
        Assert.Equal(start.AddSeconds(1), later.StartDate)
    End Sub

    <Fact>
    Public Sub AContactShownWhileTheOpportunityListIsOnIsTakenQuietly()
        Dim state = F.App.ApplicationState
        F.App.ShowListView("Opportunity")
        ' Second contact of the list, taken while the opportunity list is showing.
        state.CurrentContact = state.CurrentContactList(1)
        F.App.ShowListView("Contact")
        Assert.Same(state.CurrentContactList(1), state.CurrentContact)
    End Sub

    <Fact>
    Public Sub TheDaysThousandthLogonStillStartsWithoutALog()
        Const PluginType As String = "Fenmelix.OpportunityStageTracking.Plugin"
        ' DataFolder is reached late-bound on the add-on's shared instance.
        Dim folder = CStr(CObj(SharedField(PluginType, "ThisAddon")).DataFolder)
        Dim made As New List(Of String)
        ' Makes today's Log_yyyyMMdd.txt and Log_yyyyMMdd1.txt through Log_yyyyMMdd1000.txt, 1001
        ' names, but only those missing; made keeps just these for cleanup.
        For i = 0 To 1000
            Dim name = IO.Path.Combine(folder, "Log_" & Format(Now, "yyyyMMdd") & If(i = 0, "", CStr(i)) & ".txt")
            If Not IO.File.Exists(name) Then IO.File.WriteAllText(name, "") : made.Add(name)
        Next
        ' The logon as the launcher raises it, the add-on's command registered anew by it.
        F.App.RevokeCommand("act-ui://com.act/application/menu/tools/Opportunity Stage Tracking")
        Try
            Dim plugin = F.Host.Plugins.Single(Function(p) p.GetType().FullName = PluginType)
            ' The handler is private, so it is invoked by reflection with the application as
            ' sender.
            plugin.GetType().GetMethod("ACTAPP_AfterLogon", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(plugin, {F.App, EventArgs.Empty})
            ' With every name of the day taken, no log file is opened, yet the logon completes.
            Assert.Null(CObj(SharedField(PluginType, "TraceLog")).FileName)
        Finally
            ' Deletes only the files this test created, even when an assert fails.
            made.ForEach(AddressOf IO.File.Delete)
        End Try
    End Sub
End Class
