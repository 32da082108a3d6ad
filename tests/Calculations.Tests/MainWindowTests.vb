' 010 AutoFieldCalculations' main window, opened by its command (Tools menu, contact toolbar) behind
' the trial: the table's calculations and series, new (wizard), deleted, assigned to a field, run on
' the current record or the current lookup (frmCalc), the data folder kept; its refusals.
Imports Fenmelix.ACTExpo.Files
Imports AFC = Fenmelix.AutoFieldCalculations
Imports H = Calculations.Tests.CalculationsHost
Imports Answers = System.Collections.Generic.Dictionary(Of String, System.Action(Of System.Windows.Forms.Form))

<Collection("Calculations")>
Public Class MainWindowTests
    Implements IDisposable

    Private Const Urn As String = "act-ui://com.act/application/menu/tools/AutomaticFieldCalculations"
    Private ReadOnly F As CalculationsHost
    Private ReadOnly Title, Document As String

    ''' <summary>
    ''' Runs before every test, since xUnit builds a new instance for each Fact. It shows the
    ''' contact detail view, removes any JOBTITLE assignment so typing doesn't fire an earlier
    ''' test's calculation, records the two field values for Dispose, and deletes every .cal and
    ''' .trg file so the main window lists only what the test itself writes.
    ''' </summary>
    Public Sub New(ByVal fixture As CalculationsHost)
        F = fixture
        F.App.ShowDetailView("Contact")
        ' Clears the trial's usage so the command reaches its main window; only the trial test
        ' sets a value here.
        H.TrialUsed(H.Code, Nothing)
        H.Unassign("JOBTITLE")
        Title = F.Value("JOBTITLE") : Document = F.Value("CUST_DOCUMENT")
        ' Only calculation (.cal) and series (.trg) files are removed; other files in the data
        ' folder are left as they are.
        For Each file In IO.Directory.GetFiles(AFC.Plugin.DataPath).Where(Function(p) p.EndsWith(".cal") OrElse p.EndsWith(".trg"))
            IO.File.Delete(file)
        Next
    End Sub

    ''' <summary>
    ''' The assignment is removed before the saved values are typed back, so typing them doesn't run
    ''' a calculation that would overwrite them; the contact view is shown again because one test
    ''' switches to the company view.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        H.Unassign("JOBTITLE")
        F.App.ShowDetailView("Contact")
        F.Type("JOBTITLE", Title) : F.Type("CUST_DOCUMENT", Document)
        ' Reset again so a test that ended the trial can't make the next test's command refuse.
        H.TrialUsed(H.Code, Nothing)
    End Sub

    ''' <summary>Runs the add-on's command, answering its main window and the windows it opens;
    ''' returns the windows opened (the trial's aside).</summary>
    Private Function MainWindow(ByVal use As Action(Of Form), Optional ByVal answers As Answers = Nothing) As List(Of String)
        answers = If(answers, New Answers)
        ' The caller's action always answers the main window, replacing any "FormMain" entry
        ' already in the given answers.
        answers("FormMain") = use
        ' The trial's window is dropped from the names returned, so assertions hold whether or not
        ' it appeared; message boxes come back as "MessageBoxForm|" followed by their text.
        Return ModalWindows.Answer(Sub() F.App.RunCommand(Urn), answers).Where(Function(n) n <> "FormTrial").ToList()
    End Function

    Private Shared Sub Menu(ByVal f As Form, ByVal name As String)
        ' Reads the form's non-public menu property by name and clicks it, running its handler as
        ' a user would; a wrong name gets Nothing from GetProperty and fails the test with an
        ' exception.
        CType(f.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), MenuItem).PerformClick()
    End Sub

    Private Shared Sub Pick(ByVal cbo As ComboBox, ByVal displayName As String)
        ' DisplayName is read late-bound; when no item matches, FindIndex gives -1, which clears
        ' the selection rather than failing here.
        cbo.SelectedIndex = cbo.Items.Cast(Of Object)().ToList().FindIndex(Function(x) CStr(x.DisplayName) = displayName)
    End Sub

    Private Shared Function ListedIn(ByVal f As Form) As String()
        ' Sorted by display name, so assertions don't depend on the order the window fills the
        ' list.
        Return ModalWindows.Find(Of ComboBox)(f, "cboTriggers").Items.Cast(Of Object)().Select(Function(x) CStr(x.DisplayName)).OrderBy(Function(x) x).ToArray()
    End Function

    Private Shared Sub WriteSeries(ByVal name As String, ByVal ParamArray calculations As String())
        ' A CONT_ series file whose entries Calc0, Calc1, … name the calculations in the order
        ' given, which is the order the series runs them; with no names it holds no calculation.
        Dim x As New xmlFile(IO.Path.Combine(AFC.Plugin.DataPath, "CONT_" & name & ".trg"), True)
        For i = 0 To calculations.Length - 1
            x.SetKeyValue("Calculations", "Calc" & i, calculations(i), False)
        Next
        x.Close(True)
    End Sub

    Private Shared Sub Answer(ByVal box As Form, ByVal button As String)
        ' Matches the button text with accelerator ampersands removed, so "&Yes" answers to "Yes";
        ' Single throws when no button or several match.
        box.Controls.OfType(Of Button)().Single(Function(b) b.Text.Replace("&", "") = button).PerformClick()
    End Sub

    <Fact>
    Public Sub TheCommandOpensTheMainWindowListingTheTablesCalculationsAndSeries()
        ' A contact calculation and a series holding it are listed; a calculation tied to another
        ' database and a company-table file must not be.
        H.WriteCalc("Doc", "CUST_DOCUMENT", """x""")
        WriteSeries("Both", "Doc")
        Dim elsewhere As New xmlFile(H.WriteCalc("Elsewhere", "CUST_DOCUMENT", """x"""), True)
        ' The DB/Path key ties this calculation to a different database, which keeps it out of the
        ' list.
        elsewhere.SetKeyValue("DB", "Path", IO.Path.Combine(IO.Path.GetTempPath(), "Other.pad"), False)
        elsewhere.Close(True)
        ' A COMP_ file belongs to the company table, so the contact view leaves it out.
        IO.File.WriteAllText(IO.Path.Combine(AFC.Plugin.DataPath, "COMP_Other.cal"), "<Settings />")
        Dim listed As String() = Nothing
        Assert.Equal({"FormMain"}, MainWindow(Sub(m) listed = ListedIn(m)))
        Assert.Equal({"[Both]", "Doc"}, listed)
        ' The command also sits on the contact detail toolbar, keyed by its URN.
        Assert.NotNull(F.App.Explorer.CommandBarCollection("Contact Detail Toolbar").ControlCollection(Urn))
    End Sub

    <Fact>
    Public Sub ANewCalculationMadeInTheWizardIsSavedAndListed()
        Dim listed As String() = Nothing, selected As String = Nothing
        ' After the wizard closes, the new calculation must be the only one listed and the one
        ' selected.
        MainWindow(Sub(m)
                       Menu(m, "mnuNew")
                       listed = ListedIn(m)
                       selected = CStr(CObj(ModalWindows.Find(Of ComboBox)(m, "cboTriggers").SelectedItem).DisplayName)
                   End Sub, New Answers From {
            {"frmWizardCalc", Sub(w)
                                  ModalWindows.Find(Of TextBox)(w, "txtCalc").Text = "Total"
                                  Dim nextButton = ModalWindows.Find(Of Button)(w, "btnNext")
                                  ' The same Next button moves through each step: name, then
                                  ' target field, then syntax; the third click finishes.
                                  nextButton.PerformClick()
                                  Pick(ModalWindows.Find(Of ComboBox)(w, "CboTargetField"), "Document")
                                  nextButton.PerformClick()
                                  ModalWindows.Find(Of RichTextBox)(w, "rtbSyntax").Text = "Ucase([Title])"
                                  nextButton.PerformClick()
                              End Sub}})
        Assert.Equal({"Total"}, listed)
        Assert.Equal("Total", selected)
        Dim saved As New xmlFile(IO.Path.Combine(AFC.Plugin.DataPath, "CONT_Total.cal"), False)
        ' Display names in the syntax are saved table-qualified: "[Title]" becomes
        ' "[TBL_CONTACT.JOBTITLE]", and the target "Document" becomes "TBL_CONTACT.CUST_DOCUMENT".
        Assert.Equal("Ucase([TBL_CONTACT.JOBTITLE])", saved.GetKeyValue("Calculation", "Calc", ""))
        Assert.Equal("TBL_CONTACT.CUST_DOCUMENT", saved.GetKeyValue("Calculation", "TargetField", ""))
    End Sub

    <Fact>
    Public Sub ACalculationIsDeletedOnlyOnceTheUserSaysYes()
        Dim file = H.WriteCalc("Doc", "CUST_DOCUMENT", """x""")
        ' Confirmations are answered in order: the first delete gets No, the second Yes.
        Dim replies As New Queue(Of String)({"No", "Yes"})
        Dim kept As Boolean, listed As String() = Nothing
        Dim shown = MainWindow(Sub(m)
                                   ' Index 0 is the only calculation; it is selected again before
                                   ' each delete.
                                   ModalWindows.Find(Of ComboBox)(m, "cboTriggers").SelectedIndex = 0
                                   Menu(m, "mnuDelete")
                                   ' Read between the two deletes: after "No" the file must still
                                   ' be there.
                                   kept = IO.File.Exists(file)
                                   ModalWindows.Find(Of ComboBox)(m, "cboTriggers").SelectedIndex = 0
                                   Menu(m, "mnuDelete")
                                   listed = ListedIn(m)
                               End Sub, New Answers From {
            {"frmDelete", Sub(d) ModalWindows.Find(Of Button)(d, "btnDelete").PerformClick()},
            {"MessageBoxForm", Sub(b) Answer(b, replies.Dequeue())}})
        Assert.True(kept)
        Assert.False(IO.File.Exists(file))
        Assert.Empty(listed)
        ' The confirmation names the calculation and is shown for both attempts.
        Assert.Equal(2, shown.Where(Function(s) s.StartsWith("MessageBoxForm|Are you sure you want to delete 'Doc'?")).Count())
    End Sub

    <Fact>
    Public Sub ACalculationAssignedToAFieldRunsWhenTheFieldChanges()
        H.WriteCalc("Doc", "CUST_DOCUMENT", "Lcase([TBL_CONTACT.JOBTITLE])")
        MainWindow(Sub(m) Menu(m, "mnuAssignCalc"), New Answers From {
            {"frmNewassign", Sub(a)
                                 Pick(ModalWindows.Find(Of ComboBox)(a, "cboField"), "Title")
                                 Pick(ModalWindows.Find(Of ComboBox)(a, "cboCalc"), "Doc")
                                 ModalWindows.Find(Of Button)(a, "btnOK").PerformClick()
                             End Sub}})
        ' Changing the title runs the assigned calculation, which writes the title lower-cased
        ' into the document field.
        H.Run(Sub() F.Type("JOBTITLE", "Chief Buyer"))
        Assert.Equal("chief buyer", F.Value("CUST_DOCUMENT"))
        ' A fresh instance of the assignments type, built for the database name, reads the
        ' assignment back from storage rather than from the window's memory.
        Dim again = Activator.CreateInstance(H.Assignments.GetType(), {"ActDemo"})
        Dim saved = again.GetType().GetMethod("GetChangeAssignment").Invoke(again, {"TBL_CONTACT.JOBTITLE"})
        Assert.Equal("CONT_Doc.cal", saved.GetType().GetProperty("FileName").GetValue(saved))
    End Sub

    <Fact>
    Public Sub DeletingTheCalculationOfAFieldsExitKeepsTheOneOfItsChange()
        ' Two assignments on JOBTITLE: Doc first, then Gone with type 1, kept next to the first;
        ' deleting Gone must leave Doc working.
        H.Assign("JOBTITLE", H.WriteCalc("Doc", "CUST_DOCUMENT", "Lcase([TBL_CONTACT.JOBTITLE])"))
        H.Assign("JOBTITLE", H.WriteCalc("Gone", "CUST_DOCUMENT", """left"""), type:=1, keep:=True)
        MainWindow(Sub(m)
                       Pick(ModalWindows.Find(Of ComboBox)(m, "cboTriggers"), "Gone")
                       Menu(m, "mnuDelete")
                   End Sub, New Answers From {
            {"frmDelete", Sub(d) ModalWindows.Find(Of Button)(d, "btnDelete").PerformClick()},
            {"MessageBoxForm", Sub(b) Answer(b, "Yes")}})
        H.Run(Sub() F.Type("JOBTITLE", "Chief Buyer"))
        Assert.Equal("chief buyer", F.Value("CUST_DOCUMENT"))
    End Sub

    <Fact>
    Public Sub ARunOnTheCurrentLookupWritesEachOfItsRecords()
        ' The lookup is the current contact followed by up to two others; their document values
        ' are kept for restoring afterwards.
        Dim all = F.App.ActFramework.Contacts.GetContacts(Nothing).Cast(Of Act.Framework.Contacts.Contact)().ToList()
        Dim current = F.App.ApplicationState.CurrentContact
        Dim lookup = {current}.Concat(all.Where(Function(c) c.ID <> current.ID).Take(2)).ToList()
        Dim document = F.Field("CUST_DOCUMENT")
        Dim before = lookup.Select(Function(c) CStr(If(c.Fields("TBL_CONTACT.CUST_DOCUMENT", True), ""))).ToList()
        H.WriteCalc("Doc", "CUST_DOCUMENT", """run "" & [TBL_CONTACT.JOBTITLE]")
        ' Makes those contacts, by ID, the current lookup that rbCurLookup runs on.
        F.App.ApplicationState.CurrentContactList = F.App.ActFramework.Contacts.GetContactsByID(Nothing, lookup.Select(Function(c) c.ID).ToArray())
        Dim progress As String = Nothing
        Try
            MainWindow(Sub(m)
                           Pick(ModalWindows.Find(Of ComboBox)(m, "cboTriggers"), "Doc")
                           ModalWindows.Find(Of RadioButton)(m, "rbCurLookup").Checked = True
                           ModalWindows.Find(Of Button)(m, "btnRun").PerformClick()
                       End Sub, New Answers From {
                {"frmCalc", Sub(c)
                                ' The run's window is activated by hand before waiting for its
                                ' progress.
                                Activate(c)
                                Dim label = ModalWindows.Find(Of Label)(c, "lblMessage"), close = ModalWindows.Find(Of Button)(c, "btnClose")
                                ' Polls for up to 20 seconds, pumping messages so the window can
                                ' update; on timeout progress holds other text and the assert
                                ' fails instead of hanging.
                                Dim until = Now.AddSeconds(20)
                                Do Until (label.Text = "3 contacts processed out of 3" AndAlso close.Text = "Close") OrElse Now > until
                                    Application.DoEvents() : Threading.Thread.Sleep(10)
                                Loop
                                progress = label.Text
                                close.PerformClick()
                            End Sub}})
            Assert.Equal("3 contacts processed out of 3", progress)
            For Each c In lookup
                ' Every contact in the lookup, not only the current one, gets "run " followed by
                ' its own title.
                Assert.Equal("run " & CStr(c.Fields("TBL_CONTACT.JOBTITLE", True)), CStr(c.Fields("TBL_CONTACT.CUST_DOCUMENT", True)))
            Next
        Finally
            ' Starts at 1: index 0 is the current contact, whose document Dispose types back.
            For i = 1 To lookup.Count - 1
                document.SetValue(lookup(i), before(i)) : lookup(i).Update()
            Next
            F.App.ApplicationState.CurrentContactList = F.App.ActFramework.Contacts.GetContacts(Nothing)
            F.App.ApplicationState.CurrentContact = current
        End Try
    End Sub

    <Fact>
    Public Sub TheDataFolderChosenInThePreferencesIsKept()
        ' A fresh folder per run, so no earlier calculation files can be listed.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "afc-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Dim moved As New xmlFile(IO.Path.Combine(folder, "CONT_Moved.cal"), True)
        moved.SetKeyValue("Calculation", "Calc", """x""", False)
        moved.Close(True)
        Dim original As String
        ' The registry's DataFile value is saved; it is Nothing when absent, and the Finally block
        ' deletes it again in that case.
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(AFC.Plugin.cAppKey & "\Application")
            original = CStr(k.GetValue("DataFile"))
        End Using
        Try
            Dim listed As String() = Nothing
            MainWindow(Sub(m)
                           Menu(m, "mnuPreferences")
                           listed = ListedIn(m)
                       End Sub, New Answers From {
                {"frmPreferences", Sub(p)
                                       ModalWindows.Find(Of TextBox)(p, "txtLocation").Text = folder
                                       ModalWindows.Find(Of Button)(p, "btnOK").PerformClick()
                                   End Sub}})
            ' Listing "Moved" right after OK shows the window reloads its calculations from the
            ' chosen folder.
            Assert.Equal({"Moved"}, listed)
            ' A second opening of the command shows the choice outlived the first window.
            MainWindow(Sub(m) listed = ListedIn(m))
            Assert.Equal({"Moved"}, listed)
            Assert.Equal(folder, AFC.Plugin.DataPath)
        Finally
            Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(AFC.Plugin.cAppKey & "\Application")
                If original Is Nothing Then k.DeleteValue("DataFile", False) Else k.SetValue("DataFile", original)
            End Using
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub AnEmptyNameOrTargetIsRefusedWithTheWizardsMessages()
        ' Next with no name gives the first message; after the name is typed, Next reaches the
        ' target step, and Next there with no target gives the second.
        Dim shown = MainWindow(Sub(m) Menu(m, "mnuNew"), New Answers From {
            {"frmWizardCalc", Sub(w)
                                  Dim nextButton = ModalWindows.Find(Of Button)(w, "btnNext")
                                  nextButton.PerformClick()
                                  ModalWindows.Find(Of TextBox)(w, "txtCalc").Text = "Total"
                                  nextButton.PerformClick()
                                  nextButton.PerformClick()
                              End Sub}})
        Assert.Equal({"FormMain", "frmWizardCalc", "MessageBoxForm|You need to enter a name for your calculation", "MessageBoxForm|You need to select a target field before continuing!"}, shown)
        ' Neither refusal may save a file.
        Assert.False(IO.File.Exists(IO.Path.Combine(AFC.Plugin.DataPath, "CONT_Total.cal")))
    End Sub

    <Fact>
    Public Sub TheCommandIsRefusedOnceTheTrialIsOver()
        ' Sets a trial usage value at which the add-on refuses the command.
        H.TrialUsed(H.Code, 60)
        ' Called directly, since MainWindow would hide the trial's window.
        Dim shown = ModalWindows.Answer(Sub() F.App.RunCommand(Urn))
        Assert.Contains("FormTrial", shown)
        Assert.DoesNotContain("FormMain", shown)
    End Sub

    <Fact>
    Public Sub ASeriesRunOnTheCurrentRecordRunsItsCalculationsInOrderAndIsPreselectedNextTime()
        H.WriteCalc("First", "CUST_DOCUMENT", """a""")
        ' Second appends "b" to what First wrote, so "ab" results only when First runs before
        ' Second.
        H.WriteCalc("Second", "CUST_DOCUMENT", "[TBL_CONTACT.CUST_DOCUMENT] & ""b""")
        WriteSeries("Both", "First", "Second")
        MainWindow(Sub(m)
                       Pick(ModalWindows.Find(Of ComboBox)(m, "cboTriggers"), "[Both]")
                       ModalWindows.Find(Of Button)(m, "btnRun").PerformClick()
                   End Sub, New Answers From {{"frmCalc", AddressOf Activate}})
        Assert.Equal("ab", F.Value("CUST_DOCUMENT"))
        Dim selected As String = Nothing
        ' Reopening the window shows the series last run as selected.
        MainWindow(Sub(m) selected = CStr(CObj(ModalWindows.Find(Of ComboBox)(m, "cboTriggers").SelectedItem).DisplayName))
        Assert.Equal("[Both]", selected)
    End Sub

    <Fact>
    Public Sub RunningNeedsAChosenCalculationAndASeriesWithCalculations()
        ' Nothing is selected yet, so Run refuses first; the empty series gives the second
        ' refusal.
        Dim shown = MainWindow(Sub(m) ModalWindows.Find(Of Button)(m, "btnRun").PerformClick())
        WriteSeries("Empty")
        shown.AddRange(MainWindow(Sub(m)
                                      Pick(ModalWindows.Find(Of ComboBox)(m, "cboTriggers"), "[Empty]")
                                      ModalWindows.Find(Of Button)(m, "btnRun").PerformClick()
                                  End Sub))
        Assert.Equal({"FormMain", "MessageBoxForm|You need to select a calculation or calculation series!",
                      "FormMain", "MessageBoxForm|There is no calculation to run in this calculation series."}, shown)
    End Sub

    <Fact>
    Public Sub InTheCompanyViewTheCompanysCalculationsAreListedForTheCurrentRecordOnly()
        H.WriteCalc("Doc", "CUST_DOCUMENT", """x""")
        IO.File.WriteAllText(IO.Path.Combine(AFC.Plugin.DataPath, "COMP_Revenue.cal"), "<Settings />")
        ' Dispose shows the contact view again.
        F.App.ShowDetailView("Company")
        Dim listed As String() = Nothing, targets As Boolean() = Nothing
        MainWindow(Sub(m)
                       listed = ListedIn(m)
                       ' In the company view only the current-record choice stays enabled.
                       targets = {"rbCurRecord", "rbCurLookup", "rbAll"}.Select(Function(n) ModalWindows.Find(Of RadioButton)(m, n).Enabled).ToArray()
                   End Sub)
        Assert.Equal({"Revenue"}, listed)
        Assert.Equal({True, False, False}, targets)
    End Sub

    <Fact>
    Public Sub AnAssignmentForAllDatabasesNeedsACalculationForAllAndOneForThisDatabaseAsksToReplaceIt()
        ' Here is tied to this very database by its path; Doc has no path.
        Dim here As New xmlFile(H.WriteCalc("Here", "CUST_DOCUMENT", """here"""), True)
        here.SetKeyValue("DB", "Path", F.App.PADFileToOpen, False)
        here.Close(True)
        H.WriteCalc("Doc", "CUST_DOCUMENT", """all""")
        Dim enabled As New List(Of Boolean)
        ' Assigns a calculation to Title, recording whether the all-databases box was enabled
        ' before setting it; every message box is answered Yes.
        Dim assign = Sub(calculation As String, allDBs As Boolean)
                         MainWindow(Sub(m) Menu(m, "mnuAssignCalc"), New Answers From {
                             {"frmNewassign", Sub(a)
                                                  Pick(ModalWindows.Find(Of ComboBox)(a, "cboField"), "Title")
                                                  Pick(ModalWindows.Find(Of ComboBox)(a, "cboCalc"), calculation)
                                                  Dim chk = ModalWindows.Find(Of CheckBox)(a, "chkAllDBs")
                                                  enabled.Add(chk.Enabled)
                                                  chk.Checked = allDBs
                                                  ModalWindows.Find(Of Button)(a, "btnOK").PerformClick()
                                              End Sub},
                             {"MessageBoxForm", Sub(b) Answer(b, "Yes")}})
                     End Sub
        ' Doc, tied to no database, is assigned for all databases and lands in the all-databases
        ' assignments.
        assign("Doc", True)
        Dim all = H.Assignments.GetType().GetProperty("AssignmentsForAllDBs").GetValue(H.Assignments)
        Assert.True(CBool(all.ChangeAssignments.ContainsKey("TBL_CONTACT.JOBTITLE")))
        ' Here is tied to this database, so the box is disabled; answering Yes to the replace
        ' question drops the all-databases assignment.
        assign("Here", False)
        Assert.Equal({True, False}, enabled)
        Assert.False(CBool(all.ChangeAssignments.ContainsKey("TBL_CONTACT.JOBTITLE")))
        ' The change now runs Here's calculation, not Doc's.
        H.Run(Sub() F.Type("JOBTITLE", "Assigned here"))
        Assert.Equal("here", F.Value("CUST_DOCUMENT"))
    End Sub

    <Fact>
    Public Sub ACalculationIsMadeForAllDatabasesOrForAnotherLoggedOnTo()
        Dim file = H.WriteCalc("Doc", "CUST_DOCUMENT", """x""")
        Dim other = IO.Path.Combine(IO.Path.GetTempPath(), "Other.pad")
        ' A copy of the open database file serves as the other database the calculation is moved
        ' to.
        IO.File.Copy(F.App.PADFileToOpen, other, True)
        Dim rows As New List(Of String), listed As String() = Nothing
        MainWindow(Sub(m) Menu(m, "mnuMultidb"), New Answers From {
            {"frmMultipleDBs", Sub(d)
                                   Dim lv = ModalWindows.Find(Of ListView)(d, "lvFiles")
                                   ' Each button is pressed with the first row selected, and the
                                   ' row's second column is read after each; btnOtherDB opens a
                                   ' file dialog answered with the copy.
                                   For Each b In {"btnThisDB", "btnAllDBs", "btnOtherDB"}
                                       lv.Items(0).Selected = True
                                       ModalWindows.Find(Of Button)(d, b).PerformClick()
                                       rows.Add(lv.Items(0).SubItems(1).Text)
                                   Next
                               End Sub},
            {"DialogForm", Sub(o) H.ChooseFile(o, other)}})
        Assert.Equal({"ActDemo", "All databases", "Other"}, rows)
        MainWindow(Sub(m) listed = ListedIn(m))
        ' Once tied to the other database, the calculation is no longer listed here.
        Assert.Empty(listed)
        Assert.Equal(other, New xmlFile(file, False).GetKeyValue("DB", "Path", ""))
        IO.File.Delete(other)
    End Sub

    ''' <summary>Activates the run's window as one would (no window manager here).</summary>
    Private Shared Sub Activate(ByVal run As Form)
        ' Invokes the form's protected OnActivated, raising its Activated event as a window
        ' manager would on focus.
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(run, {EventArgs.Empty})
    End Sub
End Class
