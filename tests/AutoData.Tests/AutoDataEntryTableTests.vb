' 009 AutoDataEntryTable: schemes that fill target fields from a table of rows when a reference
' field changes (exact, "*" wildcards, the user's pick), managed per table in the scheme manager and
' editor (rows typed in or imported, advanced options), saved per database; trial.
Imports Fenmelix.ACTExpo
Imports ADE = Fenmelix.AutoDataEntryTable
Imports Answers = System.Collections.Generic.Dictionary(Of String, System.Action(Of System.Windows.Forms.Form))

<Collection("AutoData")>
Public Class AutoDataEntryTableTests
    Implements IDisposable

    ''' <summary>
    ''' Passed to AutoDataHost.TrialUsed to set this add-on's trial. It is public so the button
    ''' tests reset the same trial.
    ''' </summary>
    Public Const Code As Integer = 477
    ''' <summary>
    ''' The tools-menu command that opens the scheme manager. It shows the trial window first, then
    ''' frmMain, or only the trial window once the trial is over.
    ''' </summary>
    Private Const Urn As String = "act-ui://com.act/application/menu/tools/Automatic Data Entry - Table"
    Private ReadOnly F As AutoDataHost
    Private ReadOnly Title, Document As String

    ''' <summary>
    ''' Runs before every test. It clears the trial, deletes the settings file and empties the
    ''' in-memory schemes. It keeps the contact's Title and Document values for Dispose to type
    ''' back.
    ''' </summary>
    Public Sub New(ByVal fixture As AutoDataHost)
        F = fixture
        F.App.ShowDetailView("Contact")
        AutoDataHost.TrialUsed(Code, Nothing)
        IO.File.Delete(ADE.Plugin.DataPathToBeUsed)
        ADE.Plugin.curSchemes = New ADE.clsSchemes
        Title = F.Value("JOBTITLE") : Document = F.Value("CUST_DOCUMENT")
    End Sub

    ''' <summary>
    ''' Restores the schemes, fields and trial after each test, whether it passed or failed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ADE.Plugin.curSchemes = New ADE.clsSchemes
        F.Type("JOBTITLE", Title) : F.Type("CUST_DOCUMENT", Document)
        AutoDataHost.TrialUsed(Code, Nothing)
    End Sub

    ''' <summary>A contact scheme from Title to Document with rows of "reference=value".</summary>
    Public Shared Function TitleScheme(ByVal ParamArray rows As String()) As ADE.clsScheme
        ' Each row is split on "=": "Sales*=sales.doc" gives reference "Sales*" and value
        ' "sales.doc". A row without "=" fails on index 1, and text after a second "=" is dropped.
        Dim sets = rows.Select(Function(r) New ADE.clsDataSet With {.ReferenceValue = r.Split("="c)(0), .AssociatedValues = r.Split("="c)(1)}).ToArray()
        Dim s As New ADE.clsScheme(ACTFunctions.TableType.Contact, "TBL_CONTACT.JOBTITLE", "TBL_CONTACT.CUST_DOCUMENT", sets, True)
        ' This replaces every contact scheme with this one. Two calls therefore leave only the
        ' second scheme, and callers that need several assign the list themselves.
        ADE.Plugin.curSchemes.ContactSchemes = {s}
        Return s
    End Function

    ''' <summary>The schemes a settings file holds.</summary>
    Private Shared Function Saved(ByVal file As String) As ADE.clsSchemes
        ' Settings files hold the schemes as XML written by XmlSerializer, despite the .ini
        ' extension.
        Using r As New IO.StreamReader(file)
            Return CType(New Xml.Serialization.XmlSerializer(GetType(ADE.clsSchemes)).Deserialize(r), ADE.clsSchemes)
        End Using
    End Function

    <Fact>
    Public Sub TheCommandAddsASchemeWithItsRowsAndSavesItForTheDatabase()
        ' The windows nest: frmMain's Add opens frmWizard, whose Add Row opens frmInput. They are
        ' listed in the order they opened, after the trial window, which is simply closed.
        Dim shown = ModalWindows.Answer(Sub() F.App.RunCommand(Urn), New Answers From {
            {"frmMain", Sub(m)
                            ModalWindows.Find(Of Button)(m, "btnAdd").PerformClick()
                            Assert.Equal({"Title"}, ModalWindows.Find(Of CheckedListBox)(m, "lstEntrySets").Items.Cast(Of ADE.clsScheme)().Select(Function(s) s.ReferenceFieldDisplayName))
                            ModalWindows.Find(Of Button)(m, "btnOK").PerformClick()
                        End Sub},
            {"frmWizard", Sub(w)
                              Dim reference = ModalWindows.Find(Of ComboBox)(w, "cboReference")
                              ' Items are matched late-bound by DisplayName: Title is the
                              ' reference, and Document is the one checked target.
                              reference.SelectedItem = reference.Items.Cast(Of Object)().First(Function(i) i.DisplayName = "Title")
                              Dim targets = ModalWindows.Find(Of CheckedListBox)(w, "lstTargets")
                              targets.SetItemChecked(targets.Items.Cast(Of Object)().ToList().FindIndex(Function(i) i.DisplayName = "Document"), True)
                              AutoDataHost.Pump(50)
                              ModalWindows.Find(Of Button)(w, "btnAddRow").PerformClick()
                              ' The added row shows the reference value, then the target value.
                              Assert.Equal({"CEO", "ceo.doc"}, ModalWindows.Find(Of ListView)(w, "lvwData").Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(i) i.Text))
                              ModalWindows.Find(Of Button)(w, "btnOK").PerformClick()
                          End Sub},
            {"frmInput", Sub(i)
                             ModalWindows.Find(Of TextBox)(i, "txtRef").Text = "CEO"
                             ModalWindows.Find(Of GroupBox)(i, "GroupBox2").Controls.OfType(Of TextBox)().Single().Text = "ceo.doc"
                             ModalWindows.Find(Of Button)(i, "btnOK").PerformClick()
                         End Sub}})
        Assert.Equal({"FormTrial", "frmMain", "frmWizard", "frmInput"}, shown)
        ' The file is named after the open database, so each database keeps its own schemes.
        Assert.EndsWith("\Fenmelix\Automatic Data Entry - Table\ActDemo.ini", ADE.Plugin.DataPathToBeUsed)
        Dim stored = Saved(ADE.Plugin.DataPathToBeUsed).ContactSchemes.Single()
        Assert.Equal({"TBL_CONTACT.JOBTITLE", "TBL_CONTACT.CUST_DOCUMENT", "CEO", "ceo.doc", "True"},
                     {stored.ReferenceFieldName, stored.ConcatenatedTargetFieldNames, stored.DataSets.Single().ReferenceValue, stored.DataSets.Single().AssociatedValues, stored.isActive.ToString()})
    End Sub

    <Fact>
    Public Sub AReferenceFieldChangeFillsTheTargetsFromTheMatchingRowWithWildcards()
        ' Worked matches: "ceo" hits CEO regardless of case, "sales rep" hits the prefix row
        ' "Sales*", and "Office Manager" hits the suffix row "*manager". "Intern" hits nothing and
        ' leaves Document empty. Document is cleared before each typing so an earlier fill cannot
        ' pass for a new one.
        TitleScheme("CEO=ceo.doc", "Sales*=sales.doc", "*manager=manager.doc")
        Dim filled = Function(value As String)
                         F.Type("CUST_DOCUMENT", "")
                         F.Type("JOBTITLE", value)
                         Return F.Value("CUST_DOCUMENT")
                     End Function
        Assert.Equal({"ceo.doc", "sales.doc", "manager.doc", ""}, {filled("ceo"), filled("sales rep"), filled("Office Manager"), filled("Intern")})
    End Sub

    <Fact>
    Public Sub SeveralMatchingRowsAreOfferedAndOnlyThePickedOneIsWritten()
        ' "AB" and "ab" match both "A*" and "*B", so the user is asked. Index -1 clicks Cancel and
        ' writes nothing, while index 1 picks the second row's value.
        TitleScheme("A*=first", "*B=second")
        F.Type("CUST_DOCUMENT", "")
        Dim pick = Function(index As Integer) New Answers From {{"frmMultipleChoice", Sub(c)
                                                                                              ModalWindows.Find(Of ListBox)(c, "lstChoices").SelectedIndex = index
                                                                                              ModalWindows.Find(Of Button)(c, "btn" & If(index < 0, "Cancel", "OK")).PerformClick()
                                                                                          End Sub}}
        Assert.Equal({"frmMultipleChoice"}, ModalWindows.Answer(Sub() F.Type("JOBTITLE", "AB"), pick(-1)))
        Assert.Equal("", F.Value("CUST_DOCUMENT"))
        ModalWindows.Answer(Sub() F.Type("JOBTITLE", "ab"), pick(1))
        Assert.Equal("second", F.Value("CUST_DOCUMENT"))
    End Sub

    <Fact>
    Public Sub OnlyTheFirstActiveSchemeOfTheFieldRunsAndNoneOnceTheTrialIsOver()
        ' TitleScheme("CEO=third") runs inside the array literal and briefly replaces the list
        ' before the assignment sets all three. The inactive first scheme is skipped, the second
        ' writes, and the third never runs.
        Dim first = TitleScheme("CEO=first")
        Dim second = TitleScheme("CEO=second")
        first.isActive = False
        ADE.Plugin.curSchemes.ContactSchemes = {first, second, TitleScheme("CEO=third")}
        F.Type("CUST_DOCUMENT", "")
        F.Type("JOBTITLE", "CEO")
        Assert.Equal("second", F.Value("CUST_DOCUMENT"))
        AutoDataHost.TrialUsed(Code, 22)
        ' Title is first changed to "x" so that typing CEO is a real change. Even then, at 22 days
        ' nothing is written, and the command stops at the trial window.
        F.Type("CUST_DOCUMENT", "") : F.Type("JOBTITLE", "x") : F.Type("JOBTITLE", "CEO")
        Assert.Equal("", F.Value("CUST_DOCUMENT"))
        Assert.Equal({"FormTrial"}, ModalWindows.Answer(Sub() F.App.RunCommand(Urn)))
    End Sub

    <Fact>
    Public Sub RowsImportedFromATextFileKeepQuotedCommasAndAnEmptyReferenceTakesNoValues()
        Dim s = TitleScheme("CEO=ceo.doc")
        Dim file = IO.Path.GetTempFileName()
        ' Lines: a quoted reference with a comma inside the quoted value, a blank line, an
        ' unquoted row, a lone quote, and a row with an empty reference.
        IO.File.WriteAllLines(file, {"""VP"",""vp, board.doc""", "", "Owner,owner.doc", """", ",lost.doc"})
        Dim rows As String() = Nothing
        ModalWindows.Answer(Sub()
                                Using w As New ADE.frmWizard(s, Nothing)
                                    w.ShowDialog()
                                End Using
                            End Sub, New Answers From {
            {"frmWizard", Sub(w)
                              ModalWindows.Find(Of Button)(w, "btnImport").PerformClick()
                              rows = ModalWindows.Find(Of ListView)(w, "lvwData").Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("=", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(x) x.Text))).ToArray()
                          End Sub},
            {"DialogForm", Sub(d) AutoDataHost.ChooseFile(d, file)}})
        IO.File.Delete(file)
        ' The existing CEO row comes first. The quoted comma survives. The blank line, the lone
        ' quote and ",lost.doc" each give a row with every column empty, so the empty reference
        ' drops lost.doc.
        Assert.Equal({"CEO=ceo.doc", "VP=vp, board.doc", "", "Owner=owner.doc", "", ""}, rows)
    End Sub

    ''' <summary>Holds the import's reading where it prints the count of a row (a debug line of its own)
    ''' until the test lets it go on.</summary>
    Private Class RowGate
        Inherits Diagnostics.TraceListener
        ''' <summary>
        ''' Reached tells the test the import has printed the watched line. Released holds the
        ''' printing thread until the test sets it.
        ''' </summary>
        Public ReadOnly Reached, Released As New Threading.ManualResetEventSlim
        Public Count As String
        Public Overrides Sub Write(ByVal message As String)
        End Sub
        Public Overrides Sub WriteLine(ByVal message As String)
            ' Both statements belong to the one-line If. Only a WriteLine equal to Count blocks,
            ' and it blocks the thread that wrote it.
            If message = Count Then Reached.Set() : Released.Wait()
        End Sub
    End Class

    <Fact>
    Public Sub CancelStopsTheImportWhileTheFileIsBeingRead()
        Dim s = TitleScheme("CEO=ceo.doc")
        Dim file = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(file, {"A,a", "B,b", "C,c", "D,d"})
        ' "2" stops the reading where the count of the second row is printed.
        Dim gate As New RowGate With {.Count = "2"}
        ' Debug listeners are process-wide, so the gate is removed in Finally.
        Diagnostics.Debug.Listeners.Add(gate)
        Dim rows As String() = Nothing
        Try
            ModalWindows.Answer(Sub()
                                    Using w As New ADE.frmWizard(s, Nothing)
                                        w.ShowDialog()
                                    End Using
                                End Sub, New Answers From {
                {"frmWizard", Sub(w)
                                  ModalWindows.Find(Of Button)(w, "btnImport").PerformClick()
                                  rows = ModalWindows.Find(Of ListView)(w, "lvwData").Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("=", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(x) x.Text))).ToArray()
                              End Sub},
                {"DialogForm", Sub(d) AutoDataHost.ChooseFile(d, file)},
                {"frmImportPB", Sub(p)
                                    ' Cancel while the second row is read, then wait for the reading to end.
                                    Assert.True(gate.Reached.Wait(60000))
                                    ' Cancel is clicked while the reading is held at the second
                                    ' row. The reading is then released, and the progress window
                                    ' is pumped until it sets DialogResult to OK.
                                    ModalWindows.Find(Of Button)(p, "btnCancel").PerformClick()
                                    gate.Released.Set()
                                    Do Until p.DialogResult = DialogResult.OK
                                        AutoDataHost.Pump(10)
                                    Loop
                                End Sub}})
        Finally
            Diagnostics.Debug.Listeners.Remove(gate)
            ' Released again here so a held import thread cannot wait forever if an assert fails
            ' first.
            gate.Released.Set()
            IO.File.Delete(file)
        End Try
        ' Only A and B were read before the cancel took effect; C and D never reach the list.
        Assert.Equal({"CEO=ceo.doc", "A=a", "B=b"}, rows)
    End Sub

    <Fact>
    Public Sub TheRowWindowOfMoreThanThirtyTargetsShowsEveryBoxOfItsThirdColumn()
        ' The contact field names followed by the company field names, cut to 33: more than thirty
        ' targets for one scheme.
        Dim names = F.App.ActFramework.Contacts.GetContactFieldDescriptors().Select(Function(d) d.Name).Concat(F.App.ActFramework.Companies.GetCompanyFieldDescriptors().Select(Function(d) d.Name)).Take(33)
        Using i As New ADE.frmInput(New ADE.clsScheme(ACTFunctions.TableType.Contact, "TBL_CONTACT.JOBTITLE", String.Join(ADE.Plugin.SEPARATOR, names), Nothing, True), Nothing)
            Dim targets = ModalWindows.Find(Of GroupBox)(i, "GroupBox2")
            ' Every one of the 33 boxes must end within the group box's height, so none is placed
            ' out of view.
            Assert.Equal(33, targets.Controls.OfType(Of TextBox)().Count(Function(b) b.Bottom <= targets.Height))
        End Using
    End Sub

    <Fact>
    Public Sub AdvancedOptionsAreKeptOnlyOnOKAndSavingAfterTheWriteStoresTheRecord()
        Dim s = TitleScheme("CEO=ceo.doc")
        ' Opens the wizard, opens Advanced, ticks both options and closes with the given button.
        ' The scheme changes only when that button is OK.
        Dim options = Function(button As String) ModalWindows.Answer(Sub()
                                                                          Using o As New ADE.frmWizard(s, Nothing)
                                                                              o.ShowDialog()
                                                                          End Using
                                                                      End Sub, New Answers From {
            {"frmWizard", Sub(w) ModalWindows.Find(Of Button)(w, "btnAdvanced").PerformClick()},
            {"frmAdvancedOptions", Sub(a)
                                       ModalWindows.Find(Of CheckBox)(a, "chkSaveAfter").Checked = True
                                       ModalWindows.Find(Of CheckBox)(a, "chkCurrentRecordOff").Checked = True
                                       ModalWindows.Find(Of Button)(a, button).PerformClick()
                                   End Sub}})
        options("btnCancel")
        Assert.False(s.SaveRecordAfterUpdate OrElse s.CurrentRecordOff)
        options("btnOK")
        Assert.True(s.SaveRecordAfterUpdate AndAlso s.CurrentRecordOff)
        ' With both options on, a Title change still fills Document from the CEO row.
        F.Type("JOBTITLE", "CEO")
        Assert.Equal("ceo.doc", F.Value("CUST_DOCUMENT"))
    End Sub

    <Fact>
    Public Sub SchemesAreReadFromTheMasterDatabaseNamedInTheSyncOptions()
        ' The path of the file for the database named Master.pad, in the same folder as the
        ' current database's file.
        Dim master = ADE.Plugin.DataPathToBeUsed.Replace("\ActDemo.ini", "\Master.ini")
        TitleScheme("CEO=master.doc")
        Using w As New IO.StreamWriter(master)
            Call New Xml.Serialization.XmlSerializer(GetType(ADE.clsSchemes)).Serialize(w, ADE.Plugin.curSchemes)
        End Using
        Try
            ' The Sync item is found among the submenus of frmMain's main menu.
            ModalWindows.Answer(Sub() F.App.RunCommand(Urn), New Answers From {
                {"frmMain", Sub(m) CType(m, Form).Menu.MenuItems.Cast(Of MenuItem)().SelectMany(Function(x) x.MenuItems.Cast(Of MenuItem)()).Single(Function(x) x.Text.Contains("Sync")).PerformClick()},
                {"frmSyncOptions", Sub(o)
                                       ModalWindows.Find(Of TextBox)(o, "txtMasterDB").Text = "Master.pad"
                                       ModalWindows.Find(Of Button)(o, "btnOK").PerformClick()
                                   End Sub}})
            ' Naming a master database switches the file in use and reloads the schemes from it.
            Assert.Equal(master, ADE.Plugin.DataPathToBeUsed)
            Assert.Equal("master.doc", ADE.Plugin.curSchemes.ContactSchemes.Single().DataSets.Single().AssociatedValues)
        Finally
            ' The sync choice is deleted from the value named after the current database, and
            ' LoadSchemes then rereads the usual file.
            Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(ADE.Plugin.ThisAddon.RegistryKey & "\Application")
                key.DeleteValue("ActDemo", False)
            End Using
            IO.File.Delete(master)
            ADE.Plugin.LoadSchemes()
        End Try
    End Sub

    <Fact>
    Public Sub TheManagerSavesItsListsChecksAndDeletionsOnOK()
        Dim company As New ADE.clsScheme(ACTFunctions.TableType.Contact, "TBL_CONTACT.COMPANYNAME", "TBL_CONTACT.CUST_DOCUMENT", Nothing, True)
        ADE.Plugin.curSchemes.ContactSchemes = {TitleScheme("CEO=ceo.doc"), company}
        ' Title is unticked, and Company is selected and deleted. The confirmation is answered Yes
        ' by setting DialogResult, then OK saves.
        Dim shown = ModalWindows.Answer(Sub() F.App.RunCommand(Urn), New Answers From {
            {"frmMain", Sub(m)
                            Dim list = ModalWindows.Find(Of CheckedListBox)(m, "lstEntrySets")
                            Dim names = list.Items.Cast(Of ADE.clsScheme)().Select(Function(s) s.ReferenceFieldDisplayName).ToList()
                            list.SetItemChecked(names.IndexOf("Title"), False)
                            list.SelectedIndex = names.IndexOf("Company")
                            ModalWindows.Find(Of Button)(m, "btnDelete").PerformClick()
                            ModalWindows.Find(Of Button)(m, "btnOK").PerformClick()
                        End Sub},
            {"MessageBoxForm", Sub(b) b.DialogResult = DialogResult.Yes}})
        Assert.Equal({"FormTrial", "frmMain", "MessageBoxForm|Are you sure you want to delete the selected item?"}, shown)
        Dim stored = Saved(ADE.Plugin.DataPathToBeUsed).ContactSchemes.Single()
        Assert.Equal("TBL_CONTACT.JOBTITLE", stored.ReferenceFieldName)
        ' Only Title remains, stored inactive.
        Assert.False(stored.isActive)
    End Sub

    <Fact>
    Public Sub PreferencesMoveTheDataFolderAndTheSchemesAreReadFromThere()
        ' A unique folder name, so runs never collide with leftover files.
        Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "ade-" & Guid.NewGuid().ToString("N"))).FullName
        TitleScheme("CEO=moved.doc")
        Using w As New IO.StreamWriter(IO.Path.Combine(folder, "ActDemo.ini"))
            Call New Xml.Serialization.XmlSerializer(GetType(ADE.clsSchemes)).Serialize(w, ADE.Plugin.curSchemes)
        End Using
        ' Emptied so the moved value can only come from the new folder's file.
        ADE.Plugin.curSchemes = New ADE.clsSchemes
        Try
            ModalWindows.Answer(Sub() F.App.RunCommand(Urn), New Answers From {
                {"frmMain", Sub(m) CType(m, Form).Menu.MenuItems.Cast(Of MenuItem)().SelectMany(Function(x) x.MenuItems.Cast(Of MenuItem)()).Single(Function(x) x.Text = "Preferences...").PerformClick()},
                {"frmPreferences", Sub(p)
                                       ModalWindows.Find(Of TextBox)(p, "txtLocation").Text = folder
                                       ModalWindows.Find(Of Button)(p, "btnOK").PerformClick()
                                   End Sub}})
            Assert.Equal(folder & "\ActDemo.ini", ADE.Plugin.DataPathToBeUsed)
            Assert.Equal("moved.doc", ADE.Plugin.curSchemes.ContactSchemes.Single().DataSets.Single().AssociatedValues)
        Finally
            ' The window stores the folder where the setting was read (for every user of the machine).
            For Each hive In {Microsoft.Win32.Registry.LocalMachine, Microsoft.Win32.Registry.CurrentUser}
                ' OpenSubKey returns Nothing when the key does not exist in that hive, hence the
                ' null check before deleting.
                Using key = hive.OpenSubKey(ADE.Plugin.ThisAddon.RegistryKey & "\Application", True)
                    key?.DeleteValue("DataPath", False)
                End Using
            Next
            ADE.Plugin.LoadSchemes()
            IO.Directory.Delete(folder, True)
        End Try
    End Sub
End Class
