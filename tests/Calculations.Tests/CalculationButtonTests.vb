' 011 Calculation Button: runs, edits and picks a calculation or series of 010's add-on, which it
' loads from the host's Plugins folder.
Imports ActHost
Imports Fenmelix.ACTExpo.Files
Imports AFC = Fenmelix.AutoFieldCalculations
Imports H = Calculations.Tests.CalculationsHost
Imports Answers = System.Collections.Generic.Dictionary(Of String, System.Action(Of System.Windows.Forms.Form))

''' <summary>
''' Sharing the "Calculations" collection gives this class the same host as the field-calculation
''' tests, and the two classes never run at the same time.
''' </summary>
<Collection("Calculations")>
Public Class CalculationButtonTests
    Implements IDisposable

    Private ReadOnly F As CalculationsHost
    Private ReadOnly Title, Document As String

    ''' <summary>
    ''' Besides resetting the trial and the JOBTITLE assignment, setup deletes every .cal and .trg
    ''' file in the data folder, so the picker test lists only the files that test writes.
    ''' </summary>
    Public Sub New(ByVal fixture As CalculationsHost)
        F = fixture
        F.App.ShowDetailView("Contact")
        H.TrialUsed(H.Code, Nothing)
        H.Unassign("JOBTITLE")
        Title = F.Value("JOBTITLE") : Document = F.Value("CUST_DOCUMENT")
        For Each file In IO.Directory.GetFiles(AFC.Plugin.DataPath, "*.*").Where(Function(p) p.EndsWith(".cal") OrElse p.EndsWith(".trg"))
            IO.File.Delete(file)
        Next
    End Sub

    ''' <summary>
    ''' Calculation files are not removed here; the next test's constructor clears them instead.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        F.Type("JOBTITLE", Title) : F.Type("CUST_DOCUMENT", Document)
        H.TrialUsed(H.Code, Nothing)
    End Sub

    Private ReadOnly Property Button As Control
        Get
            ' The button is looked up again on each access, by its full type name, among the
            ' layout's controls.
            Return F.LayoutControl("Fenmelix.AutomaticFieldCalculations.Button.Component.CalculationButton")
        End Get
    End Property

    ''' <summary>
    ''' The calculation name is set through late binding, messages are pumped, and the click is then
    ''' run inside Run, so its windows get answered and any message texts come back.
    ''' </summary>
    Private Function Clicked(ByVal calculation As String) As List(Of String)
        CObj(Button).Calculation = calculation
        H.Pump(100)
        Return H.Run(Sub() CObj(Button).Button_Click(Nothing, EventArgs.Empty))
    End Function

    <Fact>
    Public Sub AClickRunsTheButtonsCalculationOrSeriesOnTheCurrentRecord()
        F.Type("JOBTITLE", "Buyer")
        H.WriteCalc("Doc", "CUST_DOCUMENT", "Ucase([TBL_CONTACT.JOBTITLE])")
        Clicked("Doc")
        Assert.Equal("BUYER", F.Value("CUST_DOCUMENT"))
        Dim series As New xmlFile(IO.Path.Combine(AFC.Plugin.DataPath, "CONT_Twice.trg"), True)
        series.SetKeyValue("Calculations", "Calc0", "Doc", False)
        series.Close(True)
        ' Doc is rewritten to append "!" to Document. Running the series "[Twice]", whose only
        ' entry is Doc, must turn "BUYER" into "BUYER!".
        H.WriteCalc("Doc", "CUST_DOCUMENT", "[TBL_CONTACT.CUST_DOCUMENT] & ""!""")
        ' A bracketed name picks the series file CONT_Twice.trg; a bare name picks a .cal file.
        Clicked("[Twice]")
        Assert.Equal("BUYER!", F.Value("CUST_DOCUMENT"))
    End Sub

    <Fact>
    Public Sub AnUnknownCalculationRunsNothingNorDoesAnyOnceTheTrialIsOver()
        F.Type("CUST_DOCUMENT", "kept")
        H.WriteCalc("Doc", "CUST_DOCUMENT", """new""")
        ' No file named "Other" exists, so nothing may be written. The second click then shows
        ' that even an existing calculation doesn't run once the trial count is 60.
        Clicked("Other")
        Assert.Equal("kept", F.Value("CUST_DOCUMENT"))
        H.TrialUsed(H.Code, 60)
        Clicked("Doc")
        Assert.Equal("kept", F.Value("CUST_DOCUMENT"))
    End Sub

    <Fact>
    Public Sub EditOpensTheCalculationInTheWizardAndSavesIt()
        Dim file = H.WriteCalc("Doc", "CUST_DOCUMENT", "[TBL_CONTACT.JOBTITLE]")
        CObj(Button).Calculation = "Doc"
        ' The edit handler isn't public, so it is invoked by reflection. Answer returns the names
        ' of the windows that were shown.
        Dim shown = ModalWindows.Answer(Sub() Button.GetType().GetMethod("MnuEditCalculation_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Button, {Nothing, EventArgs.Empty}), New Answers From {
            {"frmWizardCalc", Sub(w)
                                  Dim nextButton = ModalWindows.Find(Of Button)(w, "btnNext")
                                  nextButton.PerformClick()
                                  ' On the second page the target is shown by its display name and
                                  ' the formula uses the friendly [Title].
                                  Assert.Equal("Document", ModalWindows.Find(Of ComboBox)(w, "CboTargetField").Text)
                                  Assert.Equal("[Title]", ModalWindows.Find(Of RichTextBox)(w, "rtbSyntax").Text)
                                  nextButton.PerformClick()
                                  ModalWindows.Find(Of RichTextBox)(w, "rtbSyntax").Text = "Lcase([Title])"
                                  nextButton.PerformClick()
                              End Sub}})
        Assert.Equal({"frmWizardCalc"}, shown)
        Dim saved As New xmlFile(file, False)
        ' The formula typed with the friendly name must be saved back with the field ID.
        Assert.Equal("Lcase([TBL_CONTACT.JOBTITLE])", saved.GetKeyValue("Calculation", "Calc", ""))
    End Sub

    <Fact>
    Public Sub TheFormulaEditorListsTheFunctionsAndChecksTheParentheses()
        Dim file = H.WriteCalc("Doc", "CUST_DOCUMENT", "[TBL_CONTACT.JOBTITLE]")
        CObj(Button).Calculation = "Doc"
        Dim functions As Integer, target As String = Nothing
        Dim shown = ModalWindows.Answer(Sub() Button.GetType().GetMethod("MnuEditCalculation_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Button, {Nothing, EventArgs.Empty}), New Answers From {
            {"frmWizardCalc", Sub(w)
                                  Dim nextButton = ModalWindows.Find(Of Button)(w, "btnNext")
                                  nextButton.PerformClick() : nextButton.PerformClick()
                                  ModalWindows.Find(Of Button)(w, "btnEditor").PerformClick()
                                  nextButton.PerformClick()
                              End Sub},
            {"frmSyntaxEditor", Sub(e)
                                    functions = ModalWindows.Find(Of ComboBox)(e, "cboFunctions").Items.Count
                                    target = ModalWindows.Find(Of Label)(e, "lbTarget").Text
                                    Dim syntax = ModalWindows.Find(Of RichTextBox)(e, "rtbSyntax")
                                    ' This formula has two opening parentheses and one closing, so
                                    ' OK must raise the mismatch message box and keep the editor
                                    ' open for the balanced retry below.
                                    syntax.Text = "Lcase(([Title])"
                                    ModalWindows.Find(Of Button)(e, "btnOK").PerformClick()
                                    syntax.Text = "Lcase(Trim([Title]))"
                                    ModalWindows.Find(Of Button)(e, "btnOK").PerformClick()
                                End Sub}})
        ' A message box is recorded as "MessageBoxForm|" followed by its text.
        Assert.Equal({"frmWizardCalc", "frmSyntaxEditor", "MessageBoxForm|The number of opening parentheses does not match the number of closing parentheses."}, shown)
        Assert.Equal(84, functions)
        Assert.Equal("[Document]", target)
        Assert.Equal("Lcase(Trim([TBL_CONTACT.JOBTITLE]))", New xmlFile(file, False).GetKeyValue("Calculation", "Calc", ""))
    End Sub

    <Fact>
    Public Sub TheDesignerVerbListsTheLayoutTablesCalculationsAndStoresThePickedOne()
        H.WriteCalc("Doc", "CUST_DOCUMENT", """x""")
        Dim series As New xmlFile(IO.Path.Combine(AFC.Plugin.DataPath, "CONT_Twice.trg"), True)
        series.SetKeyValue("Calculations", "Calc0", "Doc", False)
        series.Close(True)
        ' COMP_Other.cal is a company calculation, and the contact layout's picker must leave it
        ' out.
        IO.File.WriteAllText(IO.Path.Combine(AFC.Plugin.DataPath, "COMP_Other.cal"), "<Settings />")
        Dim designer As New LayoutDesigner(Button.GetType(), F.App.DetailViews("Contact"))
        Dim listed As String() = Nothing
        ModalWindows.Answer(Sub() designer.RunVerb("Select calculations..."), New Answers From {
            {"frmSelect", Sub(s)
                              Dim cbo = ModalWindows.Find(Of ComboBox)(s, "cboTriggers")
                              ' The names are sorted before comparing, so the order the picker
                              ' fills its list in doesn't matter. Series names are shown in
                              ' brackets.
                              listed = cbo.Items.Cast(Of Object)().Select(Function(x) CStr(x.DisplayName)).OrderBy(Function(x) x).ToArray()
                              cbo.SelectedIndex = cbo.Items.Cast(Of Object)().ToList().FindIndex(Function(x) x.DisplayName = "[Twice]")
                              ModalWindows.Find(Of Button)(s, "btnOK").PerformClick()
                          End Sub}})
        Assert.Equal({"[Twice]", "Doc"}, listed)
        ' The picked entry's display name, brackets included, becomes the stored Calculation.
        Assert.Equal("[Twice]", CObj(designer.Control).Calculation)
        designer.Surface.Dispose()
    End Sub

    <Fact>
    Public Sub OKWithNoCalculationPickedKeepsThePickerOpenAndTheStoredName()
        Dim designer As New LayoutDesigner(Button.GetType(), F.App.DetailViews("Contact"))
        CObj(designer.Control).Calculation = "Gone"
        Dim open As Boolean
        ModalWindows.Answer(Sub() designer.RunVerb("Select calculations..."), New Answers From {
            {"frmSelect", Sub(s)
                              ' No entry is selected when OK is clicked.
                              ModalWindows.Find(Of Button)(s, "btnOK").PerformClick()
                              open = s.Visible
                          End Sub}})
        ' Because no entry was picked, the window stays visible and "Gone" stays stored, even
        ' though setup deleted all calculation files.
        Assert.True(open)
        Assert.Equal("Gone", CObj(designer.Control).Calculation)
        designer.Surface.Dispose()
    End Sub

    <Fact>
    Public Sub TheTooltipIsTypedTextNotTheCalculationPicker()
        Dim designer As New LayoutDesigner(Button.GetType(), F.App.DetailViews("Contact"))
        Try
            Dim properties = ComponentModel.TypeDescriptor.GetProperties(designer.Control)
            ' Only Calculation gets CalculationEditor as its UITypeEditor, so TooltipText is
            ' edited as plain typed text.
            Assert.IsType(Of Fenmelix.AutomaticFieldCalculations.Button.CalculationEditor)(properties("Calculation").GetEditor(GetType(Drawing.Design.UITypeEditor)))
            Assert.IsNotType(Of Fenmelix.AutomaticFieldCalculations.Button.CalculationEditor)(properties("TooltipText").GetEditor(GetType(Drawing.Design.UITypeEditor)))
        Finally
            designer.Surface.Dispose()
        End Try
    End Sub
End Class
