' 112 AutoDataEntry Table Button: runs, edits and picks a scheme of 009's add-on, which it loads from
' the host's Plugins folder.
Imports ActHost
Imports ADE = Fenmelix.AutoDataEntryTable
Imports Answers = System.Collections.Generic.Dictionary(Of String, System.Action(Of System.Windows.Forms.Form))

<Collection("AutoData")>
Public Class AutoDataEntryTableButtonTests
    Implements IDisposable

    Private ReadOnly F As AutoDataHost
    Private ReadOnly Title, Document As String

    ''' <summary>
    ''' Runs before every test. It clears this add-on's trial, deletes the settings file and starts
    ''' from empty schemes. It also keeps the contact's Title and Document values so Dispose can
    ''' type them back.
    ''' </summary>
    Public Sub New(ByVal fixture As AutoDataHost)
        F = fixture
        F.App.ShowDetailView("Contact")
        AutoDataHost.TrialUsed(AutoDataEntryTableTests.Code, Nothing)
        IO.File.Delete(ADE.Plugin.DataPathToBeUsed)
        ADE.Plugin.curSchemes = New ADE.clsSchemes
        Title = F.Value("JOBTITLE") : Document = F.Value("CUST_DOCUMENT")
    End Sub

    ''' <summary>
    ''' Restores the schemes, both fields and the trial after each test, whether it passed or
    ''' failed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ADE.Plugin.curSchemes = New ADE.clsSchemes
        F.Type("JOBTITLE", Title) : F.Type("CUST_DOCUMENT", Document)
        AutoDataHost.TrialUsed(AutoDataEntryTableTests.Code, Nothing)
    End Sub

    ''' <summary>
    ''' The control is looked up on each use rather than cached.
    ''' </summary>
    Private ReadOnly Property Button As Control
        Get
            Return F.LayoutControl("Fenmelix.AutoDataEntryTable.Button.Component.ADETableButton")
        End Get
    End Property

    ''' <summary>The Title scheme, inactive (so that only the button runs it), with the current contact's Title CEO.</summary>
    Private Function InactiveScheme() As ADE.clsScheme
        ' TitleScheme makes this the only contact scheme. Once it is inactive, typing CEO into
        ' Title leaves Document empty, so a filled Document can come only from the button.
        Dim s = AutoDataEntryTableTests.TitleScheme("CEO=ceo.doc")
        s.isActive = False
        F.Type("CUST_DOCUMENT", "") : F.Type("JOBTITLE", "CEO")
        Return s
    End Function

    Private Function Clicked(ByVal scheme As String) As List(Of String)
        CObj(Button).Scheme = scheme
        ' Sets the scheme name late-bound and clicks the inner Button1. For a message box, the
        ' returned entry carries its text after a bar.
        Return ModalWindows.Answer(Sub() CType(Button.Controls("Button1"), Button).PerformClick())
    End Function

    <Fact>
    Public Sub AClickRunsTheButtonsSchemeOnTheCurrentRecord()
        InactiveScheme()
        Assert.Equal("", F.Value("CUST_DOCUMENT"))
        ' No window shows, and the CEO row fills Document with ceo.doc.
        Assert.Empty(Clicked("Title"))
        Assert.Equal("ceo.doc", F.Value("CUST_DOCUMENT"))
    End Sub

    <Fact>
    Public Sub AnUnknownSchemeIsReportedAndNothingRunsOnceTheTrialIsOver()
        InactiveScheme()
        ' A name with no matching scheme is reported in a message box. Once the trial is at 22
        ' days, a click runs nothing and shows no window.
        Assert.Equal({"MessageBoxForm|Cannot find the scheme 'Company'."}, Clicked("Company"))
        AutoDataHost.TrialUsed(AutoDataEntryTableTests.Code, 22)
        Assert.Empty(Clicked("Title"))
        Assert.Equal("", F.Value("CUST_DOCUMENT"))
    End Sub

    <Fact>
    Public Sub EditOpensTheSchemeInTheEditorAndSavesIt()
        InactiveScheme()
        CObj(Button).Scheme = "Title"
        ' The private edit handler opens the wizard on the named scheme. Its Add Row opens
        ' frmInput, which adds a VP row, and OK on the wizard writes the settings file read back
        ' below.
        Dim shown = ModalWindows.Answer(Sub() Button.GetType().GetMethod("MnuEditScheme_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Button, {Nothing, EventArgs.Empty}), New Answers From {
            {"frmWizard", Sub(w)
                              ModalWindows.Find(Of Button)(w, "btnAddRow").PerformClick()
                              ModalWindows.Find(Of Button)(w, "btnOK").PerformClick()
                          End Sub},
            {"frmInput", Sub(i)
                             ModalWindows.Find(Of TextBox)(i, "txtRef").Text = "VP"
                             ModalWindows.Find(Of GroupBox)(i, "GroupBox2").Controls.OfType(Of TextBox)().Single().Text = "vp.doc"
                             ModalWindows.Find(Of Button)(i, "btnOK").PerformClick()
                         End Sub}})
        Assert.Equal({"frmWizard", "frmInput"}, shown)
        Using r As New IO.StreamReader(ADE.Plugin.DataPathToBeUsed)
            Dim saved = CType(New Xml.Serialization.XmlSerializer(GetType(ADE.clsSchemes)).Deserialize(r), ADE.clsSchemes)
            Assert.Equal({"CEO", "VP"}, saved.ContactSchemes.Single().DataSets.Select(Function(d) d.ReferenceValue))
        End Using
    End Sub

    <Fact>
    Public Sub TheDesignerVerbListsTheLayoutTablesSchemesAndStoresThePickedOne()
        Dim company As New ADE.clsScheme(Fenmelix.ACTExpo.ACTFunctions.TableType.Contact, "TBL_CONTACT.COMPANYNAME", "TBL_CONTACT.CUST_DOCUMENT", Nothing, True)
        ADE.Plugin.curSchemes.ContactSchemes = {AutoDataEntryTableTests.TitleScheme("CEO=ceo.doc"), company}
        ' LayoutDesigner hosts a new button of the same type on the contact view. The verb lists
        ' the contact table's schemes and stores the pick, where index 1 is Company.
        Dim designer As New LayoutDesigner(Button.GetType(), F.App.DetailViews("Contact"))
        Dim listed As String() = Nothing
        ModalWindows.Answer(Sub() designer.RunVerb("Select Automatic Data Entry scheme..."), New Answers From {
            {"frmSelect", Sub(s)
                              Dim cbo = ModalWindows.Find(Of ComboBox)(s, "cbo")
                              listed = cbo.Items.Cast(Of ADE.clsScheme)().Select(Function(x) x.ReferenceFieldDisplayName).ToArray()
                              cbo.SelectedIndex = 1
                              ModalWindows.Find(Of Button)(s, "btnOK").PerformClick()
                          End Sub}})
        Assert.Equal({"Title", "Company"}, listed)
        Assert.Equal("Company", CObj(designer.Control).Scheme)
        designer.Surface.Dispose()
    End Sub
End Class
