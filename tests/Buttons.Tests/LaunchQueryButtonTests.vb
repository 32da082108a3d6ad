' 113 LaunchQueryButton: a saved lookup run from the layout into the list or detail view, anew, added
' to or narrowing the current lookup.
Imports ActHost

<Collection("Host")>
Public Class LaunchQueryButtonTests
    Implements IClassFixture(Of ButtonsFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal launched As ButtonsFixture)
        Fixture = launched.Host
        Fixture.App.Show()
        TrialUsed(Nothing)
        ' Makes every contact current, so each test starts from the full list. The failure cases
        ' expect to see that full list unchanged after their click.
        Fixture.App.ApplicationState.SetCurrentContactList(Fixture.App.ActFramework.Contacts.GetContacts(Nothing), Nothing)
    End Sub

    Private ReadOnly Property Button As Control
        Get
            Return Fixture.LayoutControl("Fenmelix.GeneralPack.LaunchQueryButton.Component.LaunchQueryButton")
        End Get
    End Property

    ''' <summary>A saved contact lookup of one condition.</summary>
    Private Function Query(ByVal field As String, ByVal op As String, ByVal value As String) As String
        ' The .QRY extension matches the filter the designer's file dialog is expected to use.
        Dim file = Mark() & ".QRY"
        ' The values go into the XML unescaped, so field, operator and value must hold no quotes
        ' or angle brackets.
        IO.File.WriteAllText(file, String.Format("<Lookup><Criteria Field=""{0}"" Operator=""{1}"" Value=""{2}"" /></Lookup>", field, op, value))
        Return file
    End Function

    ''' <summary>Clicks the button on the contact layout, answering the lookup type window with that
    ''' choice; the windows shown and the current contacts after.</summary>
    Private Function Run(ByVal file As String, Optional ByVal choice As String = Nothing) As String
        Fixture.App.ShowDetailView("Contact")
        ' The lookup type window is turned on only when a choice is passed. So Run(file) alone
        ' expects an empty window list before the "|".
        CObj(Button).QueryFile = file : CObj(Button).ShowLookupTypeDialog = choice IsNot Nothing
        Dim shown = Helpers.Shown(Sub() Click(Button), New Dictionary(Of String, Action(Of Form)) From {
            {"QueryTypeDialog", Sub(f)
                                    ' An empty choice returns without setting DialogResult, so the
                                    ' window closes unconfirmed.
                                    If choice = "" Then Return
                                    ' choice is the radio button's control name, such as "rbAdd"
                                    ' or "rbNarrow".
                                    Find(Of RadioButton)(f, choice).Checked = True
                                    f.DialogResult = DialogResult.OK
                                End Sub}})
        ' The result is the shown window names joined by commas, then "|", then the current
        ' contacts' full names. For example, no window and one match gives "|" followed by that
        ' one name.
        Return String.Join(",", shown) & "|" & String.Join(",", Fixture.App.ApplicationState.CurrentContactList.Select(Function(c) c.FullName))
    End Function

    <Fact>
    Public Sub ClickRunsTheSavedLookupIntoTheListOrTheDetailView()
        Assert.Equal("|Allison Mikola", Run(Query("TBL_CONTACT.JOBTITLE", "contains", "an")))
        ' Without ShowResultsInDetailView, the matches are expected in the contact list view.
        Assert.IsAssignableFrom(Of Act.UI.IContactListView)(Fixture.App.CurrentView)
        ' The button is the layout's shared instance, so Finally turns the detail view option back
        ' off for later tests.
        CObj(Button).ShowResultsInDetailView = True
        Try
            ' Here the field is given by the display name "Company" and the value is lower case.
            ' One contact is still expected to match.
            Assert.Equal("|Brian Dunn", Run(Query("Company", "startsWith", "circle")))
            Assert.IsAssignableFrom(Of Act.UI.IContactDetailView)(Fixture.App.CurrentView)
        Finally
            CObj(Button).ShowResultsInDetailView = False
        End Try
    End Sub

    <Fact>
    Public Sub TheLookupTypeWindowAddsToOrNarrowsTheCurrentLookupAndCancelKeepsIt()
        ' The first run sets a one-contact current lookup, and the runs below build on it.
        Run(Query("TBL_CONTACT.JOBTITLE", "contains", "an"))
        ' Add joins the companies starting with Circle to the previous match, giving two contacts.
        Assert.Equal("QueryTypeDialog|Allison Mikola,Brian Dunn", Run(Query("TBL_CONTACT.COMPANYNAME", "startsWith", "Circle"), "rbAdd"))
        ' Narrow keeps, of those two, only the one whose title equals buyer.
        Assert.Equal("QueryTypeDialog|Brian Dunn", Run(Query("TBL_CONTACT.JOBTITLE", "equalsTo", "buyer"), "rbNarrow"))
        ' Leaving the window unconfirmed keeps the narrowed list, even though a new query was set.
        Assert.Equal("QueryTypeDialog|Brian Dunn", Run(Query("TBL_CONTACT.JOBTITLE", "contains", ""), ""))
    End Sub

    <Fact>
    Public Sub AMissingOrUnreadableFileOrTheTrialsEndRunsNoLookup()
        ' A missing file shows a message and leaves the full list the constructor made current.
        Assert.Equal("MessageBoxForm|Unable to locate the query file to run.|Chris Huffman,Allison Mikola,Brian Dunn", Run(Mark() & ".QRY"))
        Try
            TrialUsed(22)
            ' With the trial over, only FormTrial is shown and the current list stays full.
            Assert.Equal("FormTrial|Chris Huffman,Allison Mikola,Brian Dunn", Run(Query("TBL_CONTACT.JOBTITLE", "contains", "an")))
        Finally
            TrialUsed(Nothing)
        End Try
        ' A file that is no saved lookup runs none, and is left free to be written right.
        Dim broken = Mark() & ".QRY"
        IO.File.WriteAllText(broken, "not a saved lookup")
        ' Content that is not a lookup shows no window and changes nothing.
        Assert.Equal("|Chris Huffman,Allison Mikola,Brian Dunn", Run(broken))
        ' Rewriting the same path succeeds only if the run above let go of the file. The now valid
        ' content then runs like the first test's query.
        IO.File.WriteAllText(broken, IO.File.ReadAllText(Query("TBL_CONTACT.JOBTITLE", "contains", "an")))
        Assert.Equal("|Allison Mikola", Run(broken))
    End Sub

    <Fact>
    Public Sub SelectQueryFileVerbOffersTheLayoutsQueriesAndKeepsThePath()
        Dim file = Query("TBL_CONTACT.JOBTITLE", "contains", "an")
        ' This designer is built on the contact detail view, the layout the button belongs to.
        Dim designer = New LayoutDesigner(Button.GetType(), Fixture.App.DetailViews("Contact"))
        Helpers.Shown(Sub() designer.RunVerb("Select query file to run..."), New Dictionary(Of String, Action(Of Form)) From {{"DialogForm", Sub(f) ChooseFile(f, file)}})
        Assert.Equal(file, CObj(designer.Control).QueryFile)
        ' OpenFileDialog1 is a non-public property of the designer, read through reflection only
        ' to check its filter.
        Dim dialog = CType(designer.Designer.GetType().GetProperty("OpenFileDialog1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(designer.Designer), OpenFileDialog)
        Assert.Equal("ACT! Contact Queries (*.QRY)|*.QRY", dialog.Filter)
        designer.Surface.Dispose()
    End Sub
End Class
