' The launcher started on host v17, which the version checks of 065 (made for v17) and 126 (made for
' 2013 to v20) accept, as the host they were made for would: 065's command opens its main window, and
' a new opportunity made by the host's new-opportunity command gets 126's first stage in its stage
' history, and 126's stage alerts on contact changes leave the views whole. (Their refusal of v22 is
' tested where the launcher runs on the database's version.)

<CollectionDefinition("Version17")>
Public Class Version17Collection
    Implements ICollectionFixture(Of Version17Host)
End Class

''' <summary>One launcher on v17 for the project; 126 asks about its trial subscription at the first view (tried).</summary>
Public Class Version17Host
    Implements IDisposable
    Public Host As HostFixture

    Public Sub New()
        ModalWindows.Answer(Sub() Host = HostFixture.OnVersion("17"), New Dictionary(Of String, Action(Of Form)) From {{"FormTrialSubscription", Sub(f) ModalWindows.Find(Of Button)(f, "btnTry").PerformClick()}})
        Host.App.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ModalWindows.Answer(Sub() Host.Dispose())
    End Sub
End Class

<Collection("Version17")>
Public Class Version17Tests
    Private ReadOnly App As Act.UI.ActApplication

    Public Sub New(ByVal launched As Version17Host)
        App = launched.Host.App
    End Sub

    <Fact>
    Public Sub TheQuoteMakersCommandOpensItsMainWindow()
        App.ShowDetailView("Contact")
        Assert.Equal({"FormTrial", "FormMain"}, ModalWindows.Answer(Sub() App.RunCommand("act-ui://com.act/application/menu/tools/Excel Quote-Invoice Maker II")))
    End Sub

    Private Function History() As List(Of Fenmelix.OpportunityStageTracking.OSTHistory)
        Dim fm = App.ActFramework
        Return fm.CustomEntities.GetSubEntityManager(Of Fenmelix.OpportunityStageTracking.OSTHistory)(fm.CustomEntities.GetCustomEntityDescriptor("EXPO_OSTHIST")).GetCustomEntities().Cast(Of Fenmelix.OpportunityStageTracking.OSTHistory)().ToList()
    End Function

    <Fact>
    Public Sub ANewOpportunityGetsItsFirstStageInTheStageHistory()
        Dim before = History().Count
        ModalWindows.Answer(Sub() App.RunCommand("act-ui://com.act/application/menu/contacts/newopportunity"))
        Dim opp = App.ApplicationState.CurrentOpportunity
        Assert.Same(App.DetailViews("Opportunity"), App.CurrentView)
        ' 126 logs it after its delay (a second).
        Dim until = Now.AddSeconds(10)
        Do While History().Count = before AndAlso Now < until
            Application.DoEvents() : Threading.Thread.Sleep(20)
        Loop
        Dim logged = History().Skip(before).Single()
        Assert.Equal({"1. Prospect", "Standard Sales", opp.Stage.ID.ToString()}, {logged.StageName, logged.ProcessName, logged.StageID})
        Assert.Equal(opp.ID, logged.GetOpportunities(Nothing).Single().ID)
    End Sub

    <Fact>
    Public Sub ContactChangesAfterTheContactDetailViewLeaveTheContactListItsToolbarButtons()
        ' The detail view's load gives 126 its Opportunities tab's grid, whose tab page a contact
        ' change marks with the contact's worst stage alert.
        App.ShowDetailView("Contact")
        Dim first = App.ApplicationState.CurrentContact
        Try
            App.ApplicationState.CurrentContact = App.ApplicationState.CurrentContactList.First(Function(c) c IsNot first)
            App.ShowListView("Contact")
            Dim bar = App.ListViews("Contact").Controls.Find("Contact List Toolbar", True).OfType(Of DevComponents.DotNetBar.Bar)().Single()
            Assert.NotNull(bar.Items.Item("act-ui://com.act/application/menu/tools/Excel Quote-Invoice Maker II"))
        Finally
            App.ApplicationState.CurrentContact = first
            App.ShowDetailView("Contact")
        End Try
    End Sub
End Class
