' 008 Advanced Sales Lookup and Export Reports: its command (behind its trial) on the contact and
' opportunity views opening the main window, the opportunities of the filter and conditions made the
' host's lookup (replacing, added to or narrowing the current one), the CSV and Excel reports of the
' template folder's report definitions and their settings, and the filter's rules.
Imports Fenmelix.AdvSalesLookupExportReports
Imports Act.Framework.Opportunities

<Collection("SalesLookup")>
Public Class SalesLookupTests
    Private ReadOnly F As SalesLookupHost

    Public Sub New(ByVal launched As SalesLookupHost)
        F = launched
        F.App.ShowDetailView("Contact")
    End Sub

    <Fact>
    Public Sub TheCommandOfTheContactAndOpportunityViewsOpensTheMainWindowBehindTheTrial()
        Dim tools = F.App.Explorer.CommandBarCollection.Item("Connected Menus").ControlCollection
        Assert.NotNull(tools.Item(SalesLookupHost.Urn))
        F.App.ShowDetailView("Company")
        Assert.Null(tools.Item(SalesLookupHost.Urn))
        F.App.ShowListView("Opportunity")
        Assert.NotNull(tools.Item(SalesLookupHost.Urn))
        Assert.Equal({"FormTrial", "FrmMain"}, ModalWindows.Answer(Sub() Assert.True(F.App.RunCommand(SalesLookupHost.Urn))))
    End Sub

    <Fact>
    Public Sub TheOpportunitiesOfTheFilterReplaceTheLookupShownInTheOpportunityList()
        F.Opp(2).Status = OpportunityStatus.Won
        Try
            SalesLookupHost.Run(Sub(m)
                                    ModalWindows.Find(Of CheckBox)(m, "chkOpen").Checked = False
                                    ModalWindows.Find(Of CheckBox)(m, "chkWon").Checked = True
                                End Sub)
            Assert.Equal({"Key account expansion"}, F.Current)
            Assert.IsType(Of Act.UI.OpportunityView.OpportunityListView)(F.App.CurrentView)
        Finally
            F.Opp(2).Status = OpportunityStatus.Open
        End Try
    End Sub
End Class
