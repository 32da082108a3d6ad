' The launcher started on host v17, which the version checks of 065 (made for v17) and 126 (made for
' 2013 to v20) accept, as the host they were made for would: 065's command opens its main window and
' merges the current record from a list view too, its Opportunities tab button merges the opportunity
' picked in the tab's grid, a new opportunity made by the host's new-opportunity command gets 126's
' first stage in its stage history, 126's stage alerts on contact changes leave the views whole, its
' alert manager saves alerts cleared, and its lookup of High alerts takes the High limit's day.
' (Their refusal of v22 is tested where the launcher runs on the database's version.) 065's templates
' and documents go to folders of this run's own (QuoteInvoice.Tests' helpers).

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
            Assert.NotNull(bar.Items.Item(QuoteMaker))
        Finally
            App.ApplicationState.CurrentContact = first
            App.ShowDetailView("Contact")
        End Try
    End Sub

    ''' <summary>A shared field of 126's Plugin (Friend), or what its shared method returns.</summary>
    Private Shared Function StageTracking(ByVal name As String) As Object
        Dim plugin = GetType(Fenmelix.OpportunityStageTracking.StageAlerts).Assembly.GetType("Fenmelix.OpportunityStageTracking.Plugin")
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        If plugin.GetField(name, flags) Is Nothing Then Return plugin.GetMethod(name, flags).Invoke(Nothing, Nothing)
        Return plugin.GetField(name, flags).GetValue(Nothing)
    End Function

    <Fact>
    Public Sub TheLookupOfHighAlertsFindsAnOpportunityOnItsHighLimitsDay()
        Dim opp = App.ActFramework.Opportunities.GetOpportunities(Nothing).Single(Function(o) o.Name = "Demo Corp renewal")
        ' Its stage's High limit 3 days, its stage started 3 days ago.
        StageTracking("iniFile").SetKeyValue("Alerts", opp.Stage.ID.ToString(), "0|3")
        StageTracking("InitializeAlertManager")
        Dim table = App.ActFramework.CustomEntities.GetSubEntityManager(Of Fenmelix.OpportunityStageTracking.OSTHistory)(App.ActFramework.CustomEntities.GetCustomEntityDescriptor("EXPO_OSTHIST"))
        Dim h = table.CreateCustomEntity()
        h.StageID = opp.Stage.ID.ToString() : h.StartDate = Now.AddDays(-3)
        h.SetOpportunities(App.ActFramework.Opportunities.GetOpportunityAsOpportunityList(opp))
        h.Update()
        Try
            App.ShowListView("Opportunity")
            ' 126's colouring of the list, half a second after its first load (a timer), done while it shows.
            Dim until = Now.AddSeconds(1)
            Do While Now < until
                Application.DoEvents() : Threading.Thread.Sleep(20)
            Loop
            Dim lookup = App.ListViews("Opportunity").Controls.Find("FenmelixOSTLookupButton", True).OfType(Of Button)().Single()
            Dim opened = ModalWindows.Answer(Sub() lookup.PerformClick(), New Dictionary(Of String, Action(Of Form)) From {
                {"frmLookup", Sub(f)
                                  ModalWindows.Find(Of RadioButton)(f, "rbAnyStage").Checked = True
                                  ModalWindows.Find(Of RadioButton)(f, "rbSelectedLevels").Checked = True
                                  Dim levels = ModalWindows.Find(Of CheckedListBox)(f, "lstLevels")
                                  For i = 0 To 3
                                      levels.SetItemChecked(i, i = 3)
                                  Next
                                  ModalWindows.Find(Of Button)(f, "btnOK").PerformClick()
                              End Sub}})
            Assert.Equal({"frmLookup"}, opened)
            Assert.Equal({opp.ID}, App.ApplicationState.CurrentOpportunityList.Cast(Of Act.Framework.Opportunities.Opportunity)().Select(Function(o) o.ID))
        Finally
            table.DeleteCustomEntity(h)
            StageTracking("iniFile").DeleteKey("Alerts", opp.Stage.ID.ToString())
            StageTracking("InitializeAlertManager")
            App.ShowDetailView("Contact")
        End Try
    End Sub

    <Fact>
    Public Sub StageAlertsClearedInTheAlertManagerAreSavedCleared()
        ModalWindows.Answer(Sub() App.RunCommand("act-ui://com.act/application/menu/tools/Opportunity Stage Tracking"), New Dictionary(Of String, Action(Of Form)) From {{"FormTrialSubscription", Sub(f) ModalWindows.Find(Of Button)(f, "btnTry").PerformClick()}})
        Dim main = Application.OpenForms.OfType(Of Fenmelix.OpportunityStageTracking.frmInterface)().Single()
        Dim stage As String = Nothing
        Try
            ' The first stage's alerts set to 5 and 10 days (Edit...), then cleared (its menu), then OK.
            ModalWindows.Answer(Sub() ModalWindows.Find(Of Button)(main, "btnAlerts").PerformClick(), New Dictionary(Of String, Action(Of Form)) From {
                {"frmAlertManagement", Sub(f)
                                           Dim list = ModalWindows.Find(Of ListView)(f, "ListView1")
                                           stage = CType(list.Items(0).Tag, Fenmelix.OpportunityStageTracking.StageAlerts).Stage.ID.ToString()
                                           list.Items(0).Selected = True
                                           ModalWindows.Find(Of Button)(f, "btnEdit").PerformClick()
                                           list.ContextMenuStrip.Items("mnuClear").PerformClick()
                                           ModalWindows.Find(Of Button)(f, "btnOK").PerformClick()
                                       End Sub},
                {"frmAlert", Sub(f)
                                 ModalWindows.Find(Of NumericUpDown)(f, "udMedium").Value = 5
                                 ModalWindows.Find(Of NumericUpDown)(f, "udHigh").Value = 10
                                 ModalWindows.Find(Of Button)(f, "btnOK").PerformClick()
                             End Sub}})
        Finally
            main.Close()
        End Try
        Assert.Equal("0|0", StageTracking("iniFile").GetKeyValue("Alerts", stage, ""))
    End Sub

    Private Const QuoteMaker As String = "act-ui://com.act/application/menu/tools/Excel Quote-Invoice Maker II"

    ''' <summary>065's main window answered: a template of one cell (A1) made and chosen, Excel, not
    ''' opened, OK; the merged document's cells.</summary>
    Private Function Quote(ByVal command As Action, ByVal a1 As String) As List(Of String)
        QuoteHost.Setting("TEMPLATE_FOLDER", IO.Directory.CreateDirectory(IO.Path.Combine(QuoteHost.Documents, "templates")).FullName)
        QuoteHost.Setting("DOCUMENT_FOLDER", QuoteHost.Documents)
        QuoteHost.Setting("TEMP_FOLDER_LOCATION", IO.Directory.CreateDirectory(IO.Path.Combine(QuoteHost.Documents, "temp")).FullName & IO.Path.DirectorySeparatorChar)
        Dim name = Guid.NewGuid().ToString("N") & ".xlsx"
        QuoteHost.Template(name, New Dictionary(Of String, String) From {{"A1", a1}})
        Dim opened = ModalWindows.Answer(command, New Dictionary(Of String, Action(Of Form)) From {{"FormMain", Sub(f)
                                                                                                                     ModalWindows.Find(Of ListBox)(f, "lstTemplates").SelectedItem = name
                                                                                                                     ModalWindows.Find(Of CheckBox)(f, "chkOpenDocument").Checked = False
                                                                                                                     ModalWindows.Find(Of Button)(f, "btnOK").PerformClick()
                                                                                                                 End Sub}})
        Assert.Contains("MessageBoxForm|The file has been successfully attached to the History tab.", opened)
        Return QuoteHost.Cells(IO.Path.Combine(QuoteHost.Documents, name))
    End Function

    <Fact>
    Public Sub TheQuoteMakersCommandOnTheContactListMergesTheCurrentContact()
        App.ShowListView("Contact")
        Try
            Assert.Equal({"Quote for " & App.ApplicationState.CurrentContact.FullName}, Quote(Sub() App.RunCommand(QuoteMaker), "Quote for [[C:Contact]]"))
        Finally
            App.ShowDetailView("Contact")
        End Try
    End Sub

    <Fact>
    Public Sub TheQuoteMakersOpportunitiesTabButtonMergesTheOpportunitySelectedInTheTabsGrid()
        App.ShowDetailView("Contact")
        Dim page = App.DetailViews("Contact").Tabs.TabPages("opportunityTab")
        Dim grid = CType(page.Controls.Find("theGrid", True).Single(), C1.Win.C1FlexGrid.C1FlexGrid)
        grid.Rows.Cast(Of C1.Win.C1FlexGrid.Row)().Single(Function(r) TryCast(r.DataSource, Act.Framework.Opportunities.Opportunity)?.Name = "Demo Corp renewal").Selected = True
        Dim button = page.Controls.Find("toolStrip", True).OfType(Of ToolStrip)().Single().Items.OfType(Of ToolStripButton)().Single(Function(b) b.Text = "Create Quote or Invoice")
        Assert.Equal({"Demo Corp renewal"}, Quote(Sub() button.PerformClick(), "[[O:Opportunity Name.Row1]]"))
    End Sub
End Class
