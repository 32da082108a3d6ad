' 008 Advanced Sales Lookup and Export Reports: its command (behind its trial) on the contact and
' opportunity views opening the main window; the opportunities of the filter and conditions made the
' host's lookup (replacing, added to or narrowing the current one); the CSV and Excel reports of the
' template folder's report definitions, their settings and their files; what is said when nothing is
' found or a template is missing; the About window's typed registration code.
Imports Fenmelix.AdvSalesLookupExportReports
Imports Act.Framework.Opportunities

''' <summary>
''' Works the main window against the shared fixture: filters run through its Run button, and
''' reports are made through its menus. Every window opened is answered by a handler keyed by the
''' window's type name. The calls return the windows seen as entries of the type name, then "|" and
''' a text. Report files are written to and read from the fixture's temporary template folder, so a
''' test that moves the folder puts the registry setting back. The constructor shows the contact
''' view so each test starts where the command is offered.
''' </summary>
<Collection("SalesLookup")>
Public Class SalesLookupTests
    Private ReadOnly F As SalesLookupHost
    ''' <summary>
    ''' The message text Found returns when no opportunity matches.
    ''' </summary>
    Private Const NoMatch As String = "No sale matches the selected criteria."

    Public Sub New(ByVal launched As SalesLookupHost)
        F = launched
        F.App.ShowDetailView("Contact")
    End Sub

    Private Shared Function C(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return SalesLookupHost.C(Of T)(f, name)
    End Function

    ''' <summary>The main window shown on the report of that kind (0 Excel, 1 CSV) and name.</summary>
    Private Shared Function OnReport(ByVal kind As Integer, Optional ByVal report As String = Nothing) As FrmMain
        ' Shows a new window in report mode with the output kind chosen by index; the caller
        ' disposes it, and a report name given is selected in the list, which must already hold
        ' it.
        Dim m As New FrmMain()
        m.Show()
        C(Of RadioButton)(m, "rbReport").Checked = True
        C(Of ComboBox)(m, "cboOutput").SelectedIndex = kind
        If report IsNot Nothing Then C(Of ListBox)(m, "lstReports").SelectedItem = report
        Return m
    End Function

    <Fact>
    Public Sub TheCommandOfTheContactAndOpportunityViewsOpensTheMainWindowBehindTheTrial()
        ' The command is looked up by its URN among the connected menus: present on the contact
        ' view the constructor shows, absent on the company view, present again on the opportunity
        ' list.
        Dim tools = F.App.Explorer.CommandBarCollection.Item("Connected Menus").ControlCollection
        Assert.NotNull(tools.Item(SalesLookupHost.Urn))
        F.App.ShowDetailView("Company")
        Assert.Null(tools.Item(SalesLookupHost.Urn))
        F.App.ShowListView("Opportunity")
        Assert.NotNull(tools.Item(SalesLookupHost.Urn))
        ' Running the command shows the trial window first and the main window after it.
        Assert.Equal({"FormTrial", "FrmMain"}, ModalWindows.Answer(Sub() Assert.True(F.App.RunCommand(SalesLookupHost.Urn))))
    End Sub

    <Fact>
    Public Sub TheOpportunitiesOfTheFilterReplaceAddToOrNarrowTheLookupShownInTheOpportunityList()
        ' Opportunity 2 is made Won so the Won box alone finds it; Finally sets it back to Open.
        F.Opp(2).Status = OpportunityStatus.Won
        Try
            Dim wonOnly As Action(Of FrmMain) = Sub(m)
                                                    C(Of CheckBox)(m, "chkOpen").Checked = False
                                                    C(Of CheckBox)(m, "chkWon").Checked = True
                                                End Sub
            Assert.Equal({"Key account expansion"}, F.Found(wonOnly))
            Assert.IsType(Of Act.UI.OpportunityView.OpportunityListView)(F.App.CurrentView)
            Assert.Equal(2, F.App.ListViews("Opportunity").Grid.Rows.Count) ' its fixed header row and the one found
            ' The current list is cut to opportunity 1; with Add, the Won opportunity joins it
            ' instead of replacing it, giving both.
            F.App.ApplicationState.SetCurrentOpportunityList(F.App.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, {F.Opp(1).ID}), Nothing)
            SalesLookupHost.Run(Sub(m)
                                    wonOnly(m)
                                    C(Of RadioButton)(m, "rbAdd").Checked = True
                                End Sub)
            Assert.Equal({"Demo Corp renewal", "Key account expansion"}, F.Current)
            ' The current list is cut to opportunity 2; narrowing with Won ticked keeps it because
            ' it is Won.
            F.App.ApplicationState.SetCurrentOpportunityList(F.App.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, {F.Opp(2).ID}), Nothing)
            SalesLookupHost.Run(Sub(m)
                                    C(Of CheckBox)(m, "chkWon").Checked = True
                                    C(Of RadioButton)(m, "rbNarrow").Checked = True
                                End Sub)
            Assert.Equal({"Key account expansion"}, F.Current)
        Finally
            F.Opp(2).Status = OpportunityStatus.Open
        End Try
    End Sub

    <Fact>
    Public Sub NothingFoundIsSaidAndTheLookupLeftAsItWas()
        ' With Open unticked and no other status ticked, nothing can match; Found set the full
        ' list before running, and that list is still current afterwards.
        Assert.Equal({NoMatch}, F.Found(Sub(m) C(Of CheckBox)(m, "chkOpen").Checked = False))
        Assert.Equal({"Demo Corp renewal", "Key account expansion"}, F.Current)
    End Sub

    <Fact>
    Public Sub ANewCsvReportOfTheFilterIsSavedWithItsFieldsTitlesAndSort()
        Dim csv = IO.Path.Combine(SalesLookupHost.Templates, "pipeline.csv")
        Using m = OnReport(1)
            ' The name window, a plain form keyed "Form", is typed "Pipeline"; the settings window
            ' then gets a header row, two fields of the table at index 1, and an ascending sort on
            ' Total before it closes.
            SalesLookupHost.Menu(m, "mnuNew1", New Dictionary(Of String, Action(Of Form)) From {
                {"Form", SalesLookupHost.Typed("Pipeline")},
                {"frmReportSettings", Sub(r)
                                          C(Of CheckBox)(r, "chkHeader").Checked = True
                                          C(Of TabControl)(r, "TabControl1").SelectedIndex = 1
                                          C(Of ComboBox)(r, "cboTables").SelectedIndex = 1
                                          For Each field In {"Opportunity Name", "Total"}
                                              SalesLookupHost.Pick(C(Of ListBox)(r, "lstSource"), field)
                                              C(Of Button)(r, "btnAdd").PerformClick()
                                          Next
                                          C(Of TabControl)(r, "TabControl1").SelectedIndex = 2
                                          SalesLookupHost.Pick(C(Of ComboBox)(r, "cboSortOrder1"), "Total")
                                          C(Of RadioButton)(r, "rbAscending1").Checked = True
                                          C(Of Button)(r, "btnClose").PerformClick()
                                      End Sub}})
            Assert.Equal("Pipeline", C(Of ListBox)(m, "lstReports").SelectedItem)
            ' Run opens the save dialog, answered with the CSV path; the message then names that
            ' same path.
            Dim seen = ModalWindows.Answer(Sub() C(Of Button)(m, "btnRun").PerformClick(), New Dictionary(Of String, Action(Of Form)) From {{"DialogForm", SalesLookupHost.Choose(csv)}})
            Assert.Equal({"DialogForm", "MessageBoxForm|The report has been saved in " & csv}, seen)
        End Using
        ' Fields are quoted, the header row first, and the ascending sort on Total puts Expansion
        ' (5000) before Renewal (12000).
        Assert.Equal({"""Opportunity Name"",""Total""", """Key account expansion"",""5000""", """Demo Corp renewal"",""12000"""}, IO.File.ReadAllLines(csv))
    End Sub

    <Fact>
    Public Sub AnExcelReportIsWrittenOnItsTemplateWithSectionTitlesSubTotalsAndTheTotal()
        ' The template gets a title in A1; the definition's caption is written as &lt;value&gt;
        ' because Definition pastes values into the XML as they are, and it reads back as
        ' "Process: <value>", filled with each section's process.
        SalesLookupHost.Template("Processes.xlt", "Sales by process")
        SalesLookupHost.Definition("Processes.xrd", New Dictionary(Of String, String) From {
            {"FieldsIncluded", "|TBL_OPPORTUNITY.PROCESS||TBL_OPPORTUNITY.NAME||TBL_OPPORTUNITY.TOTAL|"}, {"Header", "1"},
            {"TopLeftCol", "B"}, {"TopLeftRow", "3"}, {"Sort0", "TBL_OPPORTUNITY.PROCESS"}, {"SortOrder0", "1"},
            {"Title0", "1"}, {"TitleCaption0", "Process: &lt;value&gt;"}, {"TitleBorderBelow0", "1"}, {"TitleBorderWeight0", "4"},
            {"Totals0", "1"}, {"TotalPos0", "1"}, {"Totals99", "1"}, {"TotalPos99", "1"}})
        Using m = OnReport(0, "Processes")
            ' Running a workbook report opens no form; it leaves a visible spreadsheet instance,
            ' the last one listed.
            Assert.Empty(ModalWindows.Answer(Sub() C(Of Button)(m, "btnRun").PerformClick()))
        End Using
        Dim xl = Excel.Application.Instances.Last()
        Assert.True(xl.Visible)
        Dim cell As Func(Of String, String) = Function(a) CStr(xl.ActiveSheet.Range(a).Value)
        Assert.Equal("Sales by process", cell("A1"))
        ' The header sits on row 3 from column B; each section takes a title row, its rows and a
        ' subtotal row: Standard Sales rows 4 to 6, Key Account Sales rows 7 to 9, then the grand
        ' total on row 10, 12000 + 5000 = 17000.
        Assert.Equal({"Process", "Opportunity Name", "Total"}, {cell("B3"), cell("C3"), cell("D3")})
        Assert.Equal({"Process: Standard Sales", "Standard Sales", "Demo Corp renewal", "12000", "Total Standard Sales", "12000"}, {cell("B4"), cell("B5"), cell("C5"), cell("D5"), cell("B6"), cell("D6")})
        Assert.Equal({"Process: Key Account Sales", "Key account expansion", "Total Key Account Sales", "5000"}, {cell("B7"), cell("C8"), cell("B9"), cell("D9")})
        Assert.Equal({"Total", "17000"}, {cell("B10"), cell("D10")})
        ' The border read at D4 has the weight 4 that TitleBorderWeight0 sets.
        Assert.Equal(4, xl.ActiveSheet.Range("D4").Borders(9).Weight)
        Assert.True(xl.ActiveSheet.Range("B4").Font.Bold)
    End Sub

    <Fact>
    Public Sub TheReportSettingsKeepTheSortTitleBorderAndSubTotalOfASectionInTheDefinition()
        SalesLookupHost.Template("Margins.xlt", "")
        SalesLookupHost.Definition("Margins.xrd", New Dictionary(Of String, String) From {{"FieldsIncluded", "|TBL_OPPORTUNITY.NAME||TBL_OPPORTUNITY.TOTAL|"}})
        Using m = OnReport(0, "Margins")
            SalesLookupHost.Menu(m, "mnuEdit", New Dictionary(Of String, Action(Of Form)) From {
                {"frmReportSettings", Sub(r)
                                          ' The first sort level's controls end in 1 but are saved
                                          ' under keys ending in 0, as the assertions below read
                                          ' them.
                                          C(Of TabControl)(r, "TabControl1").SelectedIndex = 2
                                          SalesLookupHost.Pick(C(Of ComboBox)(r, "cboSortOrder1"), "Opportunity Name")
                                          C(Of CheckBox)(r, "chkTitle1").Checked = True
                                          C(Of CheckBox)(r, "chkBorderBelow1").Checked = False ' then clicked on
                                          ' A check box has no public PerformClick, so its
                                          ' protected OnClick is invoked by reflection; the saved
                                          ' TitleBorderBelow0 of 1 follows from that click.
                                          GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C(Of CheckBox)(r, "chkBorderBelow1"), {EventArgs.Empty})
                                          C(Of Button)(r, "btnBorder1").PerformClick()
                                          C(Of CheckBox)(r, "chkTotals1").Checked = True
                                          C(Of Button)(r, "btnClose").PerformClick()
                                      End Sub},
                {"frmBorder", Sub(b)
                                  ' "Thick" chosen here is saved as the weight 4.
                                  SalesLookupHost.Pick(C(Of ComboBox)(b, "cboWeight"), "Thick")
                                  C(Of Button)(b, "btnOK").PerformClick()
                              End Sub},
                {"frmSubTotalOptions", Sub(o)
                                           ' Total's Sum becomes Average with its caption, saved
                                           ' as TotalFunctions0 and TotalCaption0.
                                           SalesLookupHost.Pick(C(Of ListBox)(o, "lstFields"), "Total: Sum")
                                           SalesLookupHost.Pick(C(Of ComboBox)(o, "cboFunction"), "Average")
                                           C(Of TextBox)(o, "txtCaption").Text = "Mean <value>"
                                           C(Of Button)(o, "btnOK").PerformClick()
                                       End Sub}})
        End Using
        Dim setting As Func(Of String, String) = Function(k) SalesLookupHost.Setting("Margins.xrd", k)
        Assert.Equal({"TBL_OPPORTUNITY.NAME", "1", "1", "4", "1"}, {setting("Sort0"), setting("Title0"), setting("TitleBorderBelow0"), setting("TitleBorderWeight0"), setting("Totals0")})
        ' Every included field appears in TotalFunctions0 with its function, None for the one not
        ' totalled.
        Assert.Equal({"|TBL_OPPORTUNITY.NAME=None||TBL_OPPORTUNITY.TOTAL=Average|", "Mean <value>"}, {setting("TotalFunctions0"), setting("TotalCaption0")})
    End Sub

    <Fact>
    Public Sub ReportsAreMadeRenamedDuplicatedMadeCsvAndDeletedAndTheirTemplateOpenedInExcel()
        Dim file As Func(Of String, Boolean) = Function(n) IO.File.Exists(IO.Path.Combine(SalesLookupHost.Templates, n))
        Using m = OnReport(0)
            ' New makes a definition and template pair; Rename moves both; Duplicate keeps the
            ' original and makes a copied pair; the CSV item adds a .crd; Delete, answered Yes,
            ' removes the pair but leaves the .crd.
            SalesLookupHost.Menu(m, "mnuNew", New Dictionary(Of String, Action(Of Form)) From {{"Form", SalesLookupHost.Typed("Weekly")}})
            Assert.True(file("Weekly.xrd") AndAlso file("Weekly.xlt"))
            SalesLookupHost.Menu(m, "mnuRename1", New Dictionary(Of String, Action(Of Form)) From {{"Form", SalesLookupHost.Typed("Monthly")}})
            Assert.Equal({False, True, True}, {file("Weekly.xrd"), file("Monthly.xrd"), file("Monthly.xlt")})
            SalesLookupHost.Menu(m, "mnuDuplicate", New Dictionary(Of String, Action(Of Form)) From {{"Form", SalesLookupHost.Typed("Yearly")}})
            Assert.Equal({True, True, True}, {file("Monthly.xrd"), file("Yearly.xrd"), file("Yearly.xlt")})
            Assert.Equal({"MessageBoxForm|The CSV report ""Yearly"" has been made."}, SalesLookupHost.Menu(m, "mnuCSVReport1"))
            Assert.True(file("Yearly.crd"))
            SalesLookupHost.Menu(m, "mnuDelete1", New Dictionary(Of String, Action(Of Form)) From {{"MessageBoxForm", SalesLookupHost.Pressing("Yes")}})
            Assert.Equal({False, False, True}, {file("Yearly.xrd"), file("Yearly.xlt"), file("Yearly.crd")})
            ' The list, shown for the workbook kind, drops Yearly once its .xrd is gone.
            Assert.DoesNotContain("Yearly", C(Of ListBox)(m, "lstReports").Items.Cast(Of String)())
            C(Of ListBox)(m, "lstReports").SelectedItem = "Monthly"
            ' The template is rewritten with a known A1 text, so the spreadsheet the edit item
            ' opens can be recognised.
            SalesLookupHost.Template("Monthly.xlt", "Monthly sales")
            SalesLookupHost.Menu(m, "mnuEditExcelTemplate")
        End Using
        Assert.True(Excel.Application.Instances.Last().Visible)
        Assert.Equal("Monthly sales", Excel.Application.Instances.Last().ActiveSheet.Range("A1").Value)
    End Sub

    <Fact>
    Public Sub AMissingTemplateIsSaidWhenTheReportRunsOrItsTemplateIsEdited()
        SalesLookupHost.Definition("Lost.xrd", New Dictionary(Of String, String) From {{"FieldsIncluded", "|TBL_OPPORTUNITY.NAME|"}})
        ' The message names the full path of the template expected beside the definition.
        Dim said = "MessageBoxForm|The template of this report is missing:" & vbCrLf & IO.Path.Combine(SalesLookupHost.Templates, "Lost.xlt")
        Using m = OnReport(0, "Lost")
            Assert.Equal({said}, SalesLookupHost.Menu(m, "mnuEditExcelTemplate"))
            Assert.Equal({said}, ModalWindows.Answer(Sub() C(Of Button)(m, "btnRun").PerformClick()))
        End Using
    End Sub

    <Fact>
    Public Sub TheTemplateFolderChosenListsItsReportsAndAFolderThatIsNotIsRefused()
        ' A subfolder of the template folder holding one CSV definition, so it goes when the
        ' fixture deletes its folder.
        Dim other = IO.Directory.CreateDirectory(IO.Path.Combine(SalesLookupHost.Templates, "other")).FullName
        IO.File.WriteAllText(IO.Path.Combine(other, "Elsewhere.crd"), "<Settings/>")
        Using m = OnReport(1)
            Dim seen = SalesLookupHost.Menu(m, "mnuTemplateFolder", New Dictionary(Of String, Action(Of Form)) From {
                {"frmTemplateFolder", Sub(t)
                                          ' The first OK names a folder that does not exist and is
                                          ' refused with a message, the window staying open for
                                          ' the second OK, which is accepted.
                                          C(Of TextBox)(t, "txtDefaultFolder").Text = IO.Path.Combine(other, "none")
                                          C(Of Button)(t, "btnOK").PerformClick()
                                          C(Of TextBox)(t, "txtDefaultFolder").Text = other
                                          C(Of Button)(t, "btnOK").PerformClick()
                                      End Sub}})
            Try
                Assert.Equal({"frmTemplateFolder", "MessageBoxForm|This folder does not exist!"}, seen)
                Assert.Equal({"Elsewhere"}, C(Of ListBox)(m, "lstReports").Items.Cast(Of String)())
            Finally
                ' The chosen folder is stored in the registry; it is put back to the fixture's
                ' folder, which the other tests read.
                Microsoft.Win32.Registry.CurrentUser.CreateSubKey(SalesLookupHost.AddonKey & "\Application").SetValue("TemplateFolder", SalesLookupHost.Templates)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub BrowsingForTheTemplateFolderLeavesItsWindowOpen()
        Using m = OnReport(1)
            Dim seen = SalesLookupHost.Menu(m, "mnuTemplateFolder", New Dictionary(Of String, Action(Of Form)) From {
                {"frmTemplateFolder", Sub(t)
                                          C(Of Button)(t, "btnBrowse").PerformClick()
                                          ' DialogResult still None after Browse shows the window
                                          ' was not closed by it.
                                          Assert.Equal(DialogResult.None, t.DialogResult)
                                      End Sub}})
            Assert.Equal({"frmTemplateFolder", "DialogForm"}, seen) ' the window and its folder browser
        End Using
    End Sub

    <Fact>
    Public Sub TheAboutWindowSendsATransactionCodeToTheRegistrationPageAndRefusesAMalformedOne()
        ' The About window is answered by typing a code and pressing OK; entry 1 of the windows
        ' seen is the message that follows.
        Dim typed = Function(code As String) New Dictionary(Of String, Action(Of Form)) From {{"FormAboutReg", Sub(a)
                                                                                                                  C(Of TextBox)(a, "txtCode").Text = code
                                                                                                                  C(Of Button)(a, "btnOK").PerformClick()
                                                                                                              End Sub}}
        Using m As New FrmMain()
            m.Show()
            Assert.StartsWith("MessageBoxForm|The code you entered is a transaction code.", SalesLookupHost.Menu(m, "mnuAbout", typed("0-AB-CD-EF"))(1))
            Assert.StartsWith("MessageBoxForm|The code is invalid.", SalesLookupHost.Menu(m, "mnuAbout", typed("AB-CD"))(1))
        End Using
    End Sub

    <Fact>
    Public Sub TheLauncherStarts008InAFolderWithout016sAssembly()
        ' The README's one-dialer start leaves 016's assembly out, whose field class some of 008's
        ' types hold: the launcher's scan (in a domain of its own, on a copy of this folder without
        ' it) lists those and leaves them out, and 008's plug-in is started as the others are.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "dialer-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        For Each file In IO.Directory.GetFiles(HostFixture.Folder).Where(Function(x) IO.Path.GetFileName(x) <> "Fenmelix.ClickDialer.dll")
            IO.File.Copy(file, IO.Path.Combine(folder, IO.Path.GetFileName(file)))
        Next
        ' ApplicationBase set to that folder makes the new domain resolve assemblies there, where
        ' the left-out one cannot be found.
        Dim domain = AppDomain.CreateDomain("dialer", Nothing, New AppDomainSetup With {.ApplicationBase = folder})
        Try
            ' DoCallBack runs the scan inside that domain; its results come back as string arrays
            ' through SetData and GetData.
            domain.DoCallBack(AddressOf ScanAsTheLauncherDoes)
            Assert.Contains("Fenmelix.AdvSalesLookupExportReports.Plugin", CType(domain.GetData("plugins"), String()))
            ' Failure entries start with the type's full name and a colon; the nested type of
            ' frmSubTotalOptions must be among them.
            Assert.Contains(CType(domain.GetData("failures"), String()), Function(x) x.StartsWith("Fenmelix.AdvSalesLookupExportReports.frmSubTotalOptions+FieldFunction: "))
        Finally
            ' The domain is unloaded before the folder it loaded from is deleted.
            AppDomain.Unload(domain)
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs inside the other domain: LoadPartTypes returns the types it can load and fills
    ''' failures, and only types assignable to the plug-in interface are reported, by full name.
    ''' </summary>
    Private Shared Sub ScanAsTheLauncherDoes()
        Dim failures As New List(Of String)
        Dim types = ActHost.Launcher.LoadPartTypes(AppDomain.CurrentDomain.BaseDirectory, failures)
        AppDomain.CurrentDomain.SetData("plugins", types.Where(Function(t) GetType(Act.UI.IPlugin).IsAssignableFrom(t)).Select(Function(t) t.FullName).ToArray())
        AppDomain.CurrentDomain.SetData("failures", failures.ToArray())
    End Sub
End Class
