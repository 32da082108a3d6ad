' 008's filter rules, through its main window's lookup: each status box takes its status, the creation
' dates include both ends, the users managing an opportunity's contacts or the opportunity itself, and
' each kind of condition (process or stage, number with a blank for no limit, values picked of a field
' or of the products' names, dates), the second condition holding as well as the first.
Imports Fenmelix.AdvSalesLookupExportReports
Imports Act.Framework.Opportunities

''' <summary>
''' Each test prepares the main window's filter in a callback and asks the shared fixture what a
''' lookup over the full list then finds. The answer is the opportunity names in name order, or the
''' text of the message shown when nothing matches. The data file holds two opportunities, so each
''' expected array tells which of the two a filter keeps. Tests that change a status set it back to
''' Open in Finally, since the fixture and its data are shared by the collection.
''' </summary>
<Collection("SalesLookup")>
Public Class FilterRulesTests
    Private ReadOnly F As SalesLookupHost
    ''' <summary>
    ''' Names of the fixture's opportunities 1 and 2; results come back sorted by name, so Renewal
    ''' precedes Expansion whenever both are found.
    ''' </summary>
    Private Const Renewal As String = "Demo Corp renewal"
    Private Const Expansion As String = "Key account expansion"

    Public Sub New(ByVal launched As SalesLookupHost)
        F = launched
    End Sub

    Private Shared Function C(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return SalesLookupHost.C(Of T)(f, name)
    End Function

    <Fact>
    Public Sub EachStatusBoxTakesTheOpportunitiesOfItsStatus()
        ' Each opportunity gets its own non-open status, so each status box should bring back
        ' exactly one of them.
        F.Opp(1).Status = OpportunityStatus.Lost
        F.Opp(2).Status = OpportunityStatus.Inactive
        Try
            For Each pair In {({"chkLost", Renewal}), ({"chkInactive", Expansion})}
                Assert.Equal({pair(1)}, F.Found(Sub(m)
                                                    ' Unticking Open leaves the one status box ticked as
                                                    ' the only status taken.
                                                    C(Of CheckBox)(m, "chkOpen").Checked = False
                                                    C(Of CheckBox)(m, pair(0)).Checked = True
                                                End Sub))
            Next
        Finally
            F.Opp(1).Status = OpportunityStatus.Open
            F.Opp(2).Status = OpportunityStatus.Open
        End Try
    End Sub

    <Fact>
    Public Sub TheCreationDatesIncludeBothEnds()
        ' From 9/15/2026 to the given day: up to 11/19 only Renewal is found, and moving the end
        ' to 11/20 adds Expansion, so an opportunity created on the last day counts.
        Dim range = Function(last As Date) New Action(Of FrmMain)(Sub(m)
                                                                     C(Of RadioButton)(m, "rbSelectedDates").Checked = True
                                                                     C(Of DateTimePicker)(m, "dtpFrom").Value = #9/15/2026#
                                                                     C(Of DateTimePicker)(m, "dtpTo").Value = last
                                                                 End Sub)
        Assert.Equal({Renewal}, F.Found(range(#11/19/2026#)))
        Assert.Equal({Renewal, Expansion}, F.Found(range(#11/20/2026#)))
    End Sub

    <Fact>
    Public Sub TheUsersManagingTheContactsOrTheOpportunityChooseIt()
        ' The same user picked in each list chooses a different opportunity, showing that one list
        ' goes by the contacts' managers and the other by the opportunity's.
        Assert.Equal({Renewal}, F.Found(Sub(m)
                                            C(Of RadioButton)(m, "rbSelectedContacts").Checked = True
                                            SalesLookupHost.Pick(C(Of ListBox)(m, "lstUsersContacts"), "Allison Mikola")
                                        End Sub))
        Assert.Equal({Expansion}, F.Found(Sub(m)
                                              C(Of RadioButton)(m, "rbSelectedSales").Checked = True
                                              SalesLookupHost.Pick(C(Of ListBox)(m, "lstUsersSales"), "Allison Mikola")
                                          End Sub))
    End Sub

    <Fact>
    Public Sub AProcessConditionTakesItsOpportunitiesAndAStageConditionThoseOfTheStage()
        Assert.Equal({Expansion}, F.Found(Sub(m)
                                              SalesLookupHost.Condition(m, 1, "Process")
                                              SalesLookupHost.Pick(C(Of ComboBox)(m, "cboProcess1"), "Key Account Sales")
                                          End Sub))
        Assert.Equal({Renewal}, F.Found(Sub(m)
                                            SalesLookupHost.Condition(m, 1, "Stage")
                                            SalesLookupHost.Pick(C(Of ComboBox)(m, "cboProcess1"), "Standard Sales")
                                            SalesLookupHost.Pick(C(Of ComboBox)(m, "cboStage1"), "Proposal")
                                        End Sub))
    End Sub

    <Fact>
    Public Sub ANumberConditionLeftBlankOnOneSideHasNoLimitThere()
        ' A condition on Total with one box left empty; Renewal's 12000 and Expansion's 5000 fall
        ' on either side of 6000, so each call keeps one.
        Dim between = Function(low As String, high As String) New Action(Of FrmMain)(Sub(m)
                                                                                        SalesLookupHost.Condition(m, 1, "Total")
                                                                                        C(Of TextBox)(m, "txtBetween1").Text = low
                                                                                        C(Of TextBox)(m, "txtAnd1").Text = high
                                                                                    End Sub)
        Assert.Equal({Renewal}, F.Found(between("6000", "")))
        Assert.Equal({Expansion}, F.Found(between("", "6000")))
    End Sub

    <Fact>
    Public Sub AListConditionTakesTheValuesPickedOfTheFieldOrOfTheProductsNames()
        Assert.Equal({Expansion}, F.Found(Sub(m)
                                              SalesLookupHost.Condition(m, 1, "Opportunity Name")
                                              ' Before anything is picked, the list offers both
                                              ' opportunities' names, filled from the field's
                                              ' values.
                                              Assert.Equal({Renewal, Expansion}, C(Of ListBox)(m, "lstCharacter1").Items.Cast(Of String)())
                                              SalesLookupHost.Pick(C(Of ListBox)(m, "lstCharacter1"), Expansion)
                                          End Sub))
        Assert.Equal({Renewal}, F.Found(Sub(m)
                                            SalesLookupHost.Condition(m, 1, "Product Name")
                                            ' Of the products' names, the one picked belongs only
                                            ' to Renewal.
                                            SalesLookupHost.Pick(C(Of ListBox)(m, "lstCharacter1"), "Support plan")
                                        End Sub))
    End Sub

    <Fact>
    Public Sub ADateConditionTakesTheDatesBetweenItsTwo()
        Assert.Equal({Expansion}, F.Found(Sub(m)
                                              SalesLookupHost.Condition(m, 1, "Estimated Close Date")
                                              ' Only Expansion's estimated close date falls in
                                              ' March 2027.
                                              C(Of DateTimePicker)(m, "dtpBetween1").Value = #3/1/2027#
                                              C(Of DateTimePicker)(m, "dtpAnd1").Value = #3/31/2027#
                                          End Sub))
    End Sub

    <Fact>
    Public Sub TheSecondConditionMustHoldAsWellAsTheFirst()
        ' The first condition alone keeps Renewal (Standard Sales, total 12000); the second, a
        ' total up to 6000, rules it out, so nothing is left and the message is returned.
        Assert.Equal({"No sale matches the selected criteria."}, F.Found(Sub(m)
                                                                              SalesLookupHost.Condition(m, 1, "Process")
                                                                              SalesLookupHost.Pick(C(Of ComboBox)(m, "cboProcess1"), "Standard Sales")
                                                                              SalesLookupHost.Condition(m, 2, "Total")
                                                                              C(Of TextBox)(m, "txtAnd2").Text = "6000"
                                                                          End Sub))
    End Sub
End Class
