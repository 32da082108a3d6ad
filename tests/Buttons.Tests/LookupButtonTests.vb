' 134 LookupButton: the host's Lookup window of a field, its operator and value preset by the button.
Imports ActHost

<Collection("Host")>
Public Class LookupButtonTests
    Implements IClassFixture(Of ButtonsFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal launched As ButtonsFixture)
        Fixture = launched.Host
        Fixture.App.Show()
        ' The button sits on the contact layout, so that view is shown before every test.
        Fixture.App.ShowDetailView("Contact")
        TrialUsed(Nothing)
        ' The full contact list is made current, so lookup results are checked against a known
        ' starting set.
        Fixture.App.ApplicationState.SetCurrentContactList(Fixture.App.ActFramework.Contacts.GetContacts(Nothing), Nothing)
    End Sub

    Private ReadOnly Property Button As Control
        Get
            Return Fixture.LayoutControl("Fenmelix.GeneralPack.LookupButton.Component.LookupButton")
        End Get
    End Property

    Private Sub SetUp(ByVal field As String, ByVal op As String, ByVal value As String, ByVal toFieldValue As Boolean)
        ' A Nothing field leaves the descriptor Nothing instead of asking
        ' GetContactFieldDescriptor for it.
        CObj(Button).FieldDescriptor = If(field Is Nothing, Nothing, Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor(field))
        ' The name is cleared so only the descriptor decides. A test that wants the name sets it
        ' after SetUp.
        CObj(Button).FieldDescriptorName = Nothing
        ' op is parsed by name into the button's nested DefaultOperators enum, found by
        ' reflection. A name missing from the enum makes Parse throw.
        CObj(Button).DefaultOperator = [Enum].Parse(Button.GetType().GetNestedType("DefaultOperators"), op)
        CObj(Button).DefaultSearchedValue = value : CObj(Button).DefaultToFieldValue = toFieldValue
    End Sub

    ''' <summary>Clicks the button; the Lookup window's operator and value once preset, then OK, and
    ''' the names of the contacts the lookup makes current.</summary>
    Private Function LookedUp() As String
        Dim preset As String = Nothing
        Assert.Equal({"LookupByEntityDialog"}, Shown(Sub() Click(Button), New Dictionary(Of String, Action(Of Form)) From {
            {"LookupByEntityDialog", Sub(f)
                                         ' The window fills its value box only after it appears,
                                         ' so the handler waits until the text is not empty before
                                         ' reading it.
                                         WaitFor(Function() Find(Of ComboBox)(f, "valueComboBox").Text <> "", 2)
                                         ' The preset is recorded as window title, operator text
                                         ' and value text, joined by "|". The operator appears as
                                         ' display text, as "Starts With" for StartsWith shows.
                                         preset = f.Text & "|" & Find(Of ComboBox)(f, "operatorComboBox").Text & "|" & Find(Of ComboBox)(f, "valueComboBox").Text
                                         f.DialogResult = DialogResult.OK
                                     End Sub}}))
        ' For example, the job title lookup yields "Lookup Title|Contains|an|" followed by the one
        ' matching name.
        Return preset & "|" & String.Join(",", Fixture.App.ApplicationState.CurrentContactList.Select(Function(c) c.FullName))
    End Function

    <Fact>
    Public Sub ClickOpensTheLookupOfTheFieldWithTheOperatorAndValuePreset()
        SetUp("TBL_CONTACT.JOBTITLE", "Contains", "an", False)
        Assert.Equal("Lookup Title|Contains|an|Allison Mikola", LookedUp())
    End Sub

    <Fact>
    Public Sub AFieldKeptByNameIsLookedUpAmongTheContactFields()
        SetUp(Nothing, "StartsWith", "Circle", False)
        ' Set after SetUp, the name is the only field the button has, and it is found among the
        ' contact fields.
        CObj(Button).FieldDescriptorName = "TBL_CONTACT.COMPANYNAME"
        Assert.Equal("Lookup Company|Starts With|Circle|Brian Dunn", LookedUp())
    End Sub

    <Fact>
    Public Sub WithoutAFieldOrOnceTheTrialIsOverNoLookupOpens()
        SetUp(Nothing, "Contains", "x", False)
        ' With neither a descriptor nor a name, a message is shown and no Lookup window opens.
        Assert.Equal({"MessageBoxForm|You need to assign a lookup field to this button in the layout editor!"}, Shown(Sub() Click(Button)))
        SetUp("TBL_CONTACT.JOBTITLE", "Contains", "x", False)
        Try
            TrialUsed(22)
            ' A bound field is not enough once the trial is over: only FormTrial appears.
            Assert.Equal({"FormTrial"}, Shown(Sub() Click(Button)))
        Finally
            TrialUsed(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub SelectLookupFieldVerbBindsTheChosenFieldAndKeepsCompanyByName()
        Dim designer = New LayoutDesigner(Button.GetType(), Fixture.App.DetailViews("Contact"))
        ' pick builds the handler for the field chooser. It selects the item whose text equals the
        ' display name, then presses OK.
        Dim pick = Function(name As String) New Dictionary(Of String, Action(Of Form)) From {
            {"frmSelectField", Sub(f)
                                   Dim fields = Find(Of ComboBox)(f, "cboFields")
                                   fields.SelectedItem = fields.Items.Cast(Of Object)().First(Function(x) x.ToString() = name)
                                   Find(Of Button)(f, "btnOK").PerformClick()
                               End Sub}}
        Shown(Sub() designer.RunVerb("Select Lookup Field..."), pick("Title"))
        ' Choosing Title binds its descriptor directly.
        Assert.Equal("TBL_CONTACT.JOBTITLE", CObj(designer.Control).FieldDescriptor.Name)
        Shown(Sub() designer.RunVerb("Select Lookup Field..."), pick("Company"))
        ' Choosing Company leaves the descriptor Nothing and keeps only the field's name, the case
        ' the by-name test above exercises.
        Assert.Null(CObj(designer.Control).FieldDescriptor)
        Assert.Equal("TBL_CONTACT.COMPANYNAME", CObj(designer.Control).FieldDescriptorName)
        designer.Surface.Dispose()
    End Sub
End Class
