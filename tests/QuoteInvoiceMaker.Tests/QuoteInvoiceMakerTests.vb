' 025 Excel Quote-Invoice Maker: its command (behind its trial) and main window on the current
' record, merging a template through Excel's add-in (the data file of the record, its opportunities
' and the autonumber; the document's name by the naming convention), what the add-in returns
' (history, attachment, field values), the template opened for editing with the field list, the
' autonumber editor, the advanced preferences, and 043's layout button reaching 025 by path.
Imports ClosedXML.Excel
Imports Microsoft.Win32
Imports Fenmelix.ExcelQuoteInvoiceMaker

''' <summary>
''' A collection of its own, so this project's tests share one QuoteMakerHost and run one after
''' another.
''' </summary>
<CollectionDefinition("QuoteInvoiceMaker")>
Public Class QuoteInvoiceMakerCollection
    Implements ICollectionFixture(Of QuoteMakerHost)
End Class

''' <summary>One launcher for the project, with folders of its own for templates, documents and
''' temporary files (set before the logon that reads the template folder).</summary>
Public Class QuoteMakerHost
    Implements IDisposable
    ''' <summary>
    ''' Created inside Answering, so windows shown while the host launches are answered.
    ''' </summary>
    Public Host As HostFixture
    ''' <summary>
    ''' Each run gets its own folder, named by a new GUID under the system's temporary folder; the
    ''' other three are made inside it.
    ''' </summary>
    Public Shared ReadOnly Root As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "qim-" & Guid.NewGuid().ToString("N"))).FullName
    Public Shared ReadOnly Templates As String = IO.Directory.CreateDirectory(IO.Path.Combine(Root, "templates")).FullName
    Public Shared ReadOnly Documents As String = IO.Directory.CreateDirectory(IO.Path.Combine(Root, "documents")).FullName
    ''' <summary>
    ''' Ends in the separator because file names are appended directly, as in Temp &amp;
    ''' "data_QIM.dat".
    ''' </summary>
    Public Shared ReadOnly Temp As String = IO.Directory.CreateDirectory(IO.Path.Combine(Root, "temp")).FullName & IO.Path.DirectorySeparatorChar
    Private Const Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static

    Public Sub New()
        Setting("TEMPLATE_FOLDER", Templates)
        Setting("DOCUMENT_FOLDER", Documents)
        Setting("TEMP_FOLDER_LOCATION", Temp)
        Answering(Sub() Host = New HostFixture())
        Host.App.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answering(Sub() Host.Dispose())
    End Sub

    ''' <summary>
    ''' A field is tried first; the property is read only when no field has that name or the field
    ''' holds Nothing; a wrong type name leaves t as Nothing and throws.
    ''' </summary>
    Public Shared Function Member(ByVal type As String, ByVal name As String) As Object
        Dim t = GetType(FormMain).Assembly.GetType("Fenmelix.ExcelQuoteInvoiceMaker." & type)
        Return If(t.GetField(name, Flags)?.GetValue(Nothing), t.GetProperty(name, Flags)?.GetValue(Nothing))
    End Function

    Public Shared Function [Call](ByVal type As String, ByVal name As String, ParamArray args As Object()) As Object
        ' GetMethod by name alone throws AmbiguousMatchException when the name is overloaded.
        Return GetType(FormMain).Assembly.GetType("Fenmelix.ExcelQuoteInvoiceMaker." & type).GetMethod(name, Flags).Invoke(Nothing, args)
    End Function

    Public Shared Sub Setting(ByVal name As String, ByVal value As Object)
        ' Keyed by the value of the AppSettings member of that name, not by the name string.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(Member("AppSettings", name), value)
    End Sub

    Public Shared Function Setting(ByVal name As String) As Object
        Return Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(Member("AppSettings", name))
    End Function

    ''' <summary>A template of the template folder: one sheet with these cells.</summary>
    Public Shared Sub Template(ByVal name As String, ParamArray cells As String())
        Using book As New XLWorkbook()
            Dim ws = book.Worksheets.Add("Quote")
            ' Cells go down column A from A1, one per argument.
            For i = 0 To cells.Length - 1
                ws.Cell(i + 1, 1).Value = cells(i)
            Next
            Dim file = IO.Path.Combine(Templates, name)
            ' Saved under an .xlsx name and then renamed, so the file keeps the template's own
            ' extension, such as .XCT, while holding an xlsx workbook; the delete lets Move
            ' succeed when a test writes the same template again, as Move does not overwrite.
            book.SaveAs(file & ".xlsx")
            IO.File.Delete(file)
            IO.File.Move(file & ".xlsx", file)
        End Using
    End Sub

    ''' <summary>Pumps the window's messages (the add-on's timers) until the condition holds, answering the
    ''' message boxes meanwhile; their texts.</summary>
    Public Shared Function Until(ByVal condition As Func(Of Boolean), Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        answers = If(answers, New Dictionary(Of String, Action(Of Form)))
        ' Replaces any message box answer the caller passed, and the caller's dictionary itself
        ' gains this entry; only the texts are noted.
        answers("MessageBoxForm") = Sub(f) texts.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
        Answering(Sub()
                      ' The condition is checked before each pump, so one returning True at once
                      ' runs a single time, which tests use to run a click with its messages
                      ' noted; after 15 seconds the loop gives up without failing, leaving the
                      ' caller's assertions to fail.
                      Dim limit = Now.AddSeconds(15)
                      Do Until condition() OrElse Now > limit
                          ' DoEvents lets the add-on's timers fire on this thread; the short sleep
                          ' keeps the loop from spinning.
                          Application.DoEvents()
                          Threading.Thread.Sleep(20)
                      Loop
                  End Sub, answers)
        Return texts
    End Function

    ''' <summary>The macros run so far (Excel's stand-in adds to them on the add-in's thread, under their lock).</summary>
    Public Shared Function Ran() As String()
        ' Copied under the same lock the adding side takes, so a run added meanwhile cannot break
        ' the copy.
        SyncLock Excel.Application.Runs
            Return Excel.Application.Runs.ToArray()
        End SyncLock
    End Function

    Public Shared ReadOnly Property ExcelSettings As RegistryKey
        Get
            ' CreateSubKey opens the key or makes it, so reading works before the add-on has
            ' written anything; each get returns a new key object.
            Return Registry.CurrentUser.CreateSubKey("Software\VB and VBA Program Settings\Excel Quote-Invoice Maker\Settings")
        End Get
    End Property
End Class

<Collection("QuoteInvoiceMaker")>
Public Class QuoteInvoiceMakerTests
    Private ReadOnly Fixture As HostFixture
    Private Const ChrisID As String = "c0000000-0000-4000-8000-000000000001"
    ''' <summary>
    ''' The trial window answered by its Try button; tests that add answers copy this dictionary
    ''' first, so the shared one keeps only this entry.
    ''' </summary>
    Private Shared ReadOnly Trial As New Dictionary(Of String, Action(Of Form)) From {{"FormTrial", Sub(t) Find(Of System.Windows.Forms.Button)(t, "btnTry").PerformClick()}}

    ''' <summary>
    ''' Before each test: the contact detail view, the one "Quotes" scheme at 0099, no naming
    ''' convention file and no macro runs, so a Single over the runs sees only this test's.
    ''' </summary>
    Public Sub New(ByVal launched As QuoteMakerHost)
        Fixture = launched.Host
        Fixture.App.ShowDetailView("Contact")
        IO.File.WriteAllText(IO.Path.Combine(QuoteMakerHost.Templates, "Autonumbers.ini"), "[Quotes]" & vbLf & "Syntax=Q-[#]" & vbLf & "Next=0099" & vbLf)
        IO.File.Delete(IO.Path.Combine(QuoteMakerHost.Templates, "NamingConvention.txt"))
        SyncLock Excel.Application.Runs
            Excel.Application.Runs.Clear()
        End SyncLock
    End Sub

    Private ReadOnly Property Chris As Act.Framework.Contacts.Contact
        Get
            Return Fixture.App.ActFramework.Contacts.GetContactsByID(Nothing, {New Guid(ChrisID)})(0)
        End Get
    End Property

    ''' <summary>
    ''' The data file a merge writes into the temp folder for the add-in, read anew each time.
    ''' </summary>
    Private Shared ReadOnly Property Data As String
        Get
            Return IO.File.ReadAllText(QuoteMakerHost.Temp & "data_QIM.dat")
        End Get
    End Property

    ''' <summary>The main window on the current record: the template chosen in its list, the autonumber
    ''' by name, OK pressed, with its windows answered; the message texts, then the add-in's run waited for.</summary>
    Private Shared Function Merge(ByVal template As String, ByVal autonumber As String, Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        Dim texts As List(Of String)
        Using f As New FormMain()
            f.Show()
            Find(Of ListBox)(f, "lstTemplates").SelectedItem = template
            If autonumber IsNot Nothing Then Find(Of ComboBox)(f, "cboAutoNumber").SelectedItem = Find(Of ComboBox)(f, "cboAutoNumber").Items.OfType(Of Autonumber)().Single(Function(a) a.Name = autonumber)
            ' The OK click runs inside Until so the message boxes it shows are noted; returning
            ' True makes it happen once.
            texts = QuoteMakerHost.Until(Function()
                                             Find(Of System.Windows.Forms.Button)(f, "btnOK").PerformClick()
                                             Return True
                                         End Function, answers)
        End Using
        ' Then waits, up to 15 seconds, until the add-in's start macro is recorded, so the test
        ' reads the data file and registry values only after the add-in was started.
        QuoteMakerHost.Until(Function() QuoteMakerHost.Ran().Any(Function(r) r.StartsWith("Addin_ExcelQuoteInvoiceMaker.xla!AddIn_Start")))
        Return texts
    End Function

    <Fact>
    Public Sub TheCommandOpensTheMainWindowBehindTheTrialListingTheTemplatesOfTheView()
        ' Two templates of different extensions; on the contact view only the .XCT one is listed.
        QuoteMakerHost.Template("Quote.XCT", "x")
        QuoteMakerHost.Template("Company.XYT", "x")
        Dim listed As List(Of String) = Nothing
        Dim answers As New Dictionary(Of String, Action(Of Form))(Trial)
        answers("FormMain") = Sub(f) listed = Find(Of ListBox)(f, "lstTemplates").Items.Cast(Of String)().ToList()
        ' The trial window comes first and its Try button leads on to the main window; both type
        ' names return in order.
        Assert.Equal({"FormTrial", "FormMain"}, Answering(Sub() Assert.True(Fixture.App.RunCommand("act-ui://com.act/application/menu/tools/Excel Quote-Invoice Maker")), answers))
        Assert.Equal({"Quote.XCT"}, listed)
    End Sub

    <Fact>
    Public Sub TheOpportunitiesTabGetsTheCommandWhichAsksForAnOpportunityFirst()
        ' (065, loaded beside it for its record chooser, puts its own button after it.)
        Dim tab = Fixture.App.DetailViews("Contact").Tabs.TabPages("opportunityTab")
        Dim button = tab.Controls.Find("toolStrip", True).OfType(Of ToolStrip)().Single().Items.OfType(Of ToolStripButton)().First(Function(b) b.Text = "Create Quote or Invoice")
        Dim texts As New List(Of String)
        Dim answers As New Dictionary(Of String, Action(Of Form))(Trial)
        answers("MessageBoxForm") = Sub(f) texts.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
        ' With no opportunity selected, the trial is followed by one message box.
        Assert.Equal({"FormTrial", "MessageBoxForm"}, Answering(Sub() button.PerformClick(), answers))
        Assert.Equal({"Please select an opportunity first!"}, texts)
    End Sub

    <Fact>
    Public Sub AMergeWritesTheContactsDataWithTheAutonumberAndRunsTheAddInOnTheNamedCopy()
        QuoteMakerHost.Template("Quote.XCT", "Quote for [[C:Contact]] ([[C:Title]])", "By [[My:Contact]]")
        Assert.Empty(Merge("Quote.XCT", "Quotes"))
        ' The scheme's syntax Q-[#] with next number 0099 gives Q-0099.
        Assert.Contains("AutoNumber=Q-0099", Data)
        ' Fields come under [Fields] in template order, with the [[My:...]] placeholders in a
        ' section after them; Environment.NewLine matches the line ends written.
        Assert.Contains("[Fields]" & Environment.NewLine & "Contact=Chris Huffman" & Environment.NewLine & "Title=President" & Environment.NewLine & "[MyRecordFields]" & Environment.NewLine & "Contact=Chris Huffman", Data)
        ' The scheme's next number moves on, keeping its width.
        Assert.Contains("Next=0100", IO.File.ReadAllText(IO.Path.Combine(QuoteMakerHost.Templates, "Autonumbers.ini")))
        Dim run = QuoteMakerHost.Ran().Single(Function(r) r.StartsWith("Addin_ExcelQuoteInvoiceMaker.xla!AddIn_Start"))
        ' The add-in runs on a copy in the temp folder, named after the template's base name with
        ' the .xlsm extension.
        Assert.EndsWith(IO.Path.Combine(QuoteMakerHost.Temp, "Quote.xlsm"), run)
        Dim key = QuoteMakerHost.ExcelSettings
        Assert.Equal("False", key.GetValue("EditTemplate"))
        ' The document folder and the name, without extension.
        Assert.Equal(IO.Path.Combine(QuoteMakerHost.Documents, "Quote"), key.GetValue("NameToSave"))
    End Sub

    <Fact>
    Public Sub ANumberTypedReplacesTheSchemesNextNumberWhichStays()
        QuoteMakerHost.Template("Quote.XCT", "[[C:Contact]]")
        Using f As New FormMain()
            f.Show()
            Find(Of ListBox)(f, "lstTemplates").SelectedItem = "Quote.XCT"
            Find(Of ComboBox)(f, "cboAutoNumber").SelectedIndex = 1
            Find(Of TextBox)(f, "txtNumber").Text = "7"
            ' Generate is private and returns whether it went through; Until calls it again on
            ' each pump until True or 15 seconds pass.
            QuoteMakerHost.Until(Function() CBool(GetType(FormMain).GetMethod("Generate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)))
        End Using
        ' The typed 7 stands in for the scheme's counter, giving Q-7 with no padding, while Next
        ' stays 0099.
        Assert.Contains("AutoNumber=Q-7", Data)
        Assert.Contains("Next=0099", IO.File.ReadAllText(IO.Path.Combine(QuoteMakerHost.Templates, "Autonumbers.ini")))
    End Sub

    <Fact>
    Public Sub TheOpportunityChosenInTheSalesWindowIsWrittenWithItsProduct()
        ' Opportunity and product fields both use the P prefix here, with an upper case .ROW1
        ' suffix.
        QuoteMakerHost.Template("Quote.XCT", "[[C:Contact]]", "[[P:Opportunity Name.ROW1]]", "[[P:Product Name.ROW1]]")
        Dim answers As New Dictionary(Of String, Action(Of Form)) From {{"frmSales", Sub(f)
                                                                                        Dim list = Find(Of ListView)(f, "lvwSales")
                                                                                        list.Items(0).Selected = True
                                                                                        Find(Of System.Windows.Forms.Button)(f, "btnOK").PerformClick()
                                                                                    End Sub}}
        Merge("Quote.XCT", Nothing, answers)
        ' The chosen opportunity's row becomes the [Product1] section with its name and product.
        Assert.Contains("[Product1]" & Environment.NewLine & "Opportunity Name=Demo Corp renewal" & Environment.NewLine & "Product Name=Support plan", Data)
    End Sub

    <Fact>
    Public Sub FromTheOpportunityViewTheContactPickedAmongItsContactsIsMergedWithItsProduct()
        QuoteMakerHost.Template("Quote.XCT", "[[C:Contact]]", "[[P:Product Name.ROW1]]")
        ' Shown and given its current opportunity, then put back to the contact view in Finally.
        Fixture.App.ShowDetailView("Opportunity")
        Fixture.App.ApplicationState.CurrentOpportunity = Fixture.App.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, {New Guid("f0000000-0000-4000-8000-000000000001")})(0)
        Dim offered As String() = Nothing
        Try
            Merge("Quote.XCT", Nothing, New Dictionary(Of String, Action(Of Form)) From {{"frmRecords", Sub(f)
                                                                                                       Dim list = Find(Of ListBox)(f, "lstRecords")
                                                                                                       offered = list.Items.Cast(Of Object)().Select(Function(i) list.GetItemText(i)).ToArray()
                                                                                                       ' The second of the opportunity's contacts is
                                                                                                       ' picked.
                                                                                                       list.SelectedIndex = 1
                                                                                                       Find(Of System.Windows.Forms.Button)(f, "btnOK").PerformClick()
                                                                                                   End Sub}})
        Finally
            Fixture.App.ShowDetailView("Contact")
        End Try
        ' Its contacts by name.
        Assert.Equal({"Allison Mikola [Demo Corp]", "Chris Huffman [Demo Corp]"}, offered)
        Assert.Contains("[Fields]" & Environment.NewLine & "Contact=Chris Huffman", Data)
        Assert.Contains("[Product1]" & Environment.NewLine & "Product Name=Support plan", Data)
    End Sub

    <Fact>
    Public Sub OpportunitiesSelectedInAGridAreWrittenWithoutTheSalesList()
        QuoteMakerHost.Template("Quote.XCT", "[[P:Opportunity Name.ROW1]]")
        ' The add-on's own list, cast so the test can fill it; cleared in Finally for later
        ' merges.
        Dim grid = CType(QuoteMakerHost.Member("Plugin", "SelectedOppsManuallySelectedInGrid"), List(Of Act.Framework.Opportunities.Opportunity))
        ' The order of the IDs matters: the opportunity listed first becomes Product1 below, so
        ' the list order is kept.
        grid.AddRange(Fixture.App.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, {New Guid("f0000000-0000-4000-8000-000000000002"), New Guid("f0000000-0000-4000-8000-000000000001")}))
        Try
            Merge("Quote.XCT", Nothing)
        Finally
            grid.Clear()
        End Try
        Assert.Contains("[Product1]" & Environment.NewLine & "Opportunity Name=Key account expansion", Data)
        Assert.Contains("[Product2]" & Environment.NewLine & "Opportunity Name=Demo Corp renewal", Data)
    End Sub

    <Fact>
    Public Sub TheSalesWindowsMonthRangesStartOnTheFirstOfTheMonthOnADayFirstSystem()
        ' Saved and restored in Finally, as the form works out its dates in the thread's culture.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Dim first = New Date(Now.Year, Now.Month, 1)
        ' The sales window is not public; built by reflection for the contact table type.
        Using f = CType(Activator.CreateInstance(GetType(FormMain).Assembly.GetType("Fenmelix.ExcelQuoteInvoiceMaker.frmSales"), Fenmelix.ACTExpo.ACTFunctions.TableType.Contact), Form)
            f.Show()
            Try
                ' A day-first culture, set after Show, so only the ranges below are worked out in
                ' it.
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fr-FR")
                ' Last, current and next month.
                For Each range In {7, 10, 13}
                    Find(Of ComboBox)(f, "cboDates").SelectedIndex = range
                    Dim dates = CType(f.GetType().GetMethod("GetDates").Invoke(f, Nothing), Date())
                    Assert.Equal({first.AddMonths((range - 10) \ 3), first.AddMonths((range - 10) \ 3 + 1)}, dates)
                Next
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = culture
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AllUsersCanBeChosenAgainOverTheSavedUsers()
        Dim t = GetType(FormMain).Assembly.GetType("Fenmelix.ExcelQuoteInvoiceMaker.frmUserSelection")
        Using f = CType(Activator.CreateInstance(t), Form)
            ' The saved names are set before Show, so the window loads with them.
            t.GetField("sSelectedNames").SetValue(f, "Chris Huffman")
            f.Show()
            ' Click, rather than setting Checked, runs the radio button's click handler.
            Click(Find(Of RadioButton)(f, "rbAll"))
            Find(Of System.Windows.Forms.Button)(f, "btnOK").PerformClick()
            Assert.Equal("All_Users", t.GetField("ReturnedValue").GetValue(f))
        End Using
    End Sub

    <Fact>
    Public Sub TheNamingConventionNamesTheDocumentFromTheRecordsFieldsAndTheAutonumber()
        ' For the contact table: the contact's name upper-cased, a space, then the autonumber.
        IO.File.WriteAllText(IO.Path.Combine(QuoteMakerHost.Templates, "NamingConvention.txt"), "[NamingConvention]" & vbLf & "Contact=Ucase([Contact.Contact]) [AutoNumber]" & vbLf)
        QuoteMakerHost.Template("Quote.XCT", "[[C:Contact]]")
        Merge("Quote.XCT", "Quotes")
        ' Worked: the upper-cased name followed by Q-0099, in the document folder and without
        ' extension.
        Assert.Equal(IO.Path.Combine(QuoteMakerHost.Documents, "CHRIS HUFFMAN Q-0099"), QuoteMakerHost.ExcelSettings.GetValue("NameToSave"))
    End Sub

    <Fact>
    Public Sub ADocumentNameTakenInTheDocumentFolderGetsTheNextFreeNumber()
        QuoteMakerHost.Template("Quote.XCT", "[[C:Contact]]")
        ' With the plain name and the name numbered 1 both taken, 2 is the next free; both files
        ' are deleted in Finally.
        Dim taken = {IO.Path.Combine(QuoteMakerHost.Documents, "Quote.xlsm"), IO.Path.Combine(QuoteMakerHost.Documents, "Quote1.xlsm")}
        Try
            For Each doc In taken
                IO.File.WriteAllText(doc, "x")
            Next
            Merge("Quote.XCT", "Quotes")
        Finally
            For Each doc In taken
                IO.File.Delete(doc)
            Next
        End Try
        Assert.Equal(IO.Path.Combine(QuoteMakerHost.Documents, "Quote2"), QuoteMakerHost.ExcelSettings.GetValue("NameToSave"))
    End Sub

    <Fact>
    Public Sub ExcelsReturnRecordsTheHistoryWithTheDocumentAttachedToTheRecordMerged()
        Dim doc = IO.Path.Combine(QuoteMakerHost.Documents, "Returned.xlsm")
        IO.File.WriteAllText(doc, "x")
        ' Given the record's ID and table, the record the returned document is attached to.
        QuoteMakerHost.Call("modConnectionExcel", "Listen", ChrisID, Fenmelix.ACTExpo.ACTFunctions.TableType.Contact)
        ' Four fields joined by "^": the third becomes the history's Regarding and the fourth is
        ' the document attached.
        QuoteMakerHost.ExcelSettings.CreateSubKey("Temp").SetValue("Return", "True^True^Quote sent^" & doc)
        ' The listener's timers run while Until pumps, until the history appears.
        Dim texts = QuoteMakerHost.Until(Function() Fixture.App.ActFramework.Histories.GetHistories(Nothing, Chris, Nothing, True).Any(Function(h) h.Regarding = "Quote sent"))
        Assert.Equal({"The file has been successfully attached to the History tab."}, texts)
        Assert.NotNull(Fixture.App.ActFramework.Histories.GetHistories(Nothing, Chris, Nothing, True).Single(Function(h) h.Regarding = "Quote sent").Attachment)
        ' Once treated, the value is removed from the key.
        Assert.Null(QuoteMakerHost.ExcelSettings.CreateSubKey("Temp").GetValue("Return"))
    End Sub

    <Fact>
    Public Sub ValuesReturnedByExcelAreWrittenIntoTheRecord()
        Dim title = Fixture.App.ActFramework.Contacts.GetFieldDescriptor("TBL_CONTACT.JOBTITLE")
        Dim returned = IO.Path.Combine(Plugin.ThisAddon.DataFolder, "Return.fld")
        ' Each returned value sits in a section named by its field's column.
        IO.File.WriteAllText(returned, "[TBL_CONTACT.JOBTITLE]" & vbLf & "Value=Owner" & vbLf)
        QuoteMakerHost.Call("modConnectionExcel", "Listen", ChrisID, Fenmelix.ACTExpo.ACTFunctions.TableType.Contact)
        QuoteMakerHost.ExcelSettings.CreateSubKey("Temp").SetValue("Return", "ReturningValues")
        Try
            ' Until gives up after 15 seconds without failing, so the next line is the one that
            ' fails.
            QuoteMakerHost.Until(Function() CStr(title.GetValue(Chris)) = "Owner")
            Assert.Equal("Owner", CStr(title.GetValue(Chris)))
        Finally
            Dim c = Chris
            ' Put back and saved, as other tests expect the contact's title to be President.
            title.SetValue(c, "President")
            c.Update()
            IO.File.Delete(returned)
        End Try
    End Sub

    <Fact>
    Public Sub EditOpensTheTemplateInExcelWithTheFieldListForTheAddIn()
        QuoteMakerHost.Template("Quote.XCT", "x")
        Using f As New FormMain()
            f.Show()
            Find(Of ListBox)(f, "lstTemplates").SelectedItem = "Quote.XCT"
            Find(Of System.Windows.Forms.Button)(f, "btnEdit").PerformClick()
        End Using
        QuoteMakerHost.Until(Function() QuoteMakerHost.Ran().Any())
        ' The macro runs on the template file itself, not on a copy.
        Assert.EndsWith(IO.Path.Combine(QuoteMakerHost.Templates, "Quote.XCT"), QuoteMakerHost.Ran().Single())
        Assert.Equal("True", QuoteMakerHost.ExcelSettings.GetValue("EditTemplate"))
        Dim fields = IO.File.ReadAllText(QuoteMakerHost.Temp & "db_QIM.fld")
        Assert.Contains("Opportunity Name=TBL_OPPORTUNITY.NAME", fields)
        Assert.Contains("[Fields]" & Environment.NewLine, fields)
        ' Substring from [Fields] checks that the title mapping comes in or after that section.
        Assert.Contains("Title=TBL_CONTACT.JOBTITLE", fields.Substring(fields.IndexOf("[Fields]")))
    End Sub

    <Fact>
    Public Sub TheAutonumberEditorSavesANewSchemeAndRefusesATakenName()
        Using f As New FormMain()
            f.Show()
            Find(Of ComboBox)(f, "cboAutoNumber").SelectedIndex = 0
            Dim texts = QuoteMakerHost.Until(Function()
                                                 Find(Of System.Windows.Forms.Button)(f, "btnAutoNumber").PerformClick()
                                                 Return True
                                             End Function, New Dictionary(Of String, Action(Of Form)) From {{"frmAutoNumbersEdit", Sub(e)
                                                                                                                                      Find(Of TextBox)(e, "txtName").Text = "Invoices"
                                                                                                                                      Find(Of TextBox)(e, "txtSyntax").Text = "INV-[#]"
                                                                                                                                      Find(Of TextBox)(e, "txtNextNumber").Text = "5"
                                                                                                                                      Find(Of System.Windows.Forms.Button)(e, "btnOK").PerformClick()
                                                                                                                                  End Sub}})
            Assert.Empty(texts)
            ' The new scheme becomes the selected item of the main window.
            Assert.Equal("Invoices", CType(Find(Of ComboBox)(f, "cboAutoNumber").SelectedItem, Autonumber).Name)
        End Using
        ' A name already taken is refused with a message, the editor staying open.
        Using e As Form = CType(Activator.CreateInstance(GetType(FormMain).Assembly.GetType("Fenmelix.ExcelQuoteInvoiceMaker.frmAutoNumbersEdit"), Nothing, Fenmelix.ACTExpo.ACTFunctions.TableType.Contact), Form)
            e.Show()
            Find(Of TextBox)(e, "txtName").Text = "Quotes"
            Dim texts = QuoteMakerHost.Until(Function()
                                                 Click(Find(Of System.Windows.Forms.Button)(e, "btnOK"))
                                                 Return True
                                             End Function)
            Assert.Equal({"This name is already taken!"}, texts)
            ' DialogResult still None: the editor stayed open after the refusal.
            Assert.Equal(DialogResult.None, e.DialogResult)
        End Using
        Dim ini = IO.File.ReadAllText(IO.Path.Combine(QuoteMakerHost.Templates, "Autonumbers.ini"))
        Assert.Contains("[Invoices]", ini)
        Assert.Contains("Syntax=INV-[#]", ini)
        ' The old scheme is kept beside the new one in the file.
        Assert.Contains("Syntax=Q-[#]", ini)
    End Sub

    <Fact>
    Public Sub TheAdvancedPreferencesKeepADelayInRangeTheTempFolderAndTheTabsCommandText()
        Dim before = QuoteMakerHost.Setting("CLOSETIMER_DELAY")
        Try
            ' 25000 is dropped, so the setting still equals before; 5000 is kept; the dropped
            ' value comes first, so before is still the saved delay when compared.
            For Each delay In {"25000", "5000"}
                Using f As New FormMain()
                    f.Show()
                    QuoteMakerHost.Until(Function()
                                             Find(Of System.Windows.Forms.Button)(f, "btnAdvanced").PerformClick()
                                             Return True
                                         End Function, New Dictionary(Of String, Action(Of Form)) From {{"frmAdvancedPreferences", Sub(p)
                                                                                                                                          Find(Of TextBox)(p, "txtCloseTimerDelay").Text = delay
                                                                                                                                          ' The temp folder given without its trailing
                                                                                                                                          ' separator.
                                                                                                                                          Find(Of TextBox)(p, "txtTempFolder").Text = QuoteMakerHost.Temp.TrimEnd(IO.Path.DirectorySeparatorChar)
                                                                                                                                          Find(Of TextBox)(p, "txtIcon").Text = "Make a quote"
                                                                                                                                          Find(Of System.Windows.Forms.Button)(p, "btnOK").PerformClick()
                                                                                                                                      End Sub}})
                End Using
                ' A delay out of 3001 to 20000 ms is not kept.
                Assert.Equal(If(delay = "5000", "5000", before), QuoteMakerHost.Setting("CLOSETIMER_DELAY"))
            Next
            ' A backslash is appended when saved, which is why Finally sets the folder back to
            ' Temp.
            Assert.EndsWith("\", CStr(QuoteMakerHost.Setting("TEMP_FOLDER_LOCATION")))
            Assert.Equal("Make a quote", QuoteMakerHost.Member("Plugin", "OppTabCommandText"))
            Assert.Contains(Fixture.App.DetailViews("Contact").Tabs.TabPages("opportunityTab").Controls.Find("toolStrip", True).OfType(Of ToolStrip)().Single().Items.OfType(Of ToolStripButton)(), Function(b) b.Text = "Make a quote")
            Assert.Contains("Text=Make a quote", IO.File.ReadAllText(IO.Path.Combine(QuoteMakerHost.Templates, "IconSettings.ini")))
        Finally
            QuoteMakerHost.Setting("CLOSETIMER_DELAY", before)
            QuoteMakerHost.Setting("TEMP_FOLDER_LOCATION", QuoteMakerHost.Temp)
            ' The default command text is written, the icons and menus rebuilt from it, and the
            ' file deleted, so the tab's button gets its text back.
            IO.File.WriteAllText(IO.Path.Combine(QuoteMakerHost.Templates, "IconSettings.ini"), "[Command]" & vbLf & "Text=Create Quote or Invoice" & vbLf)
            QuoteMakerHost.Call("Plugin", "InitializeIconsAndRightClickMenus")
            IO.File.Delete(IO.Path.Combine(QuoteMakerHost.Templates, "IconSettings.ini"))
        End Try
    End Sub

    <Fact>
    Public Sub The043ButtonsClickMergesItsTemplateThrough025BehindTheTrialOrSaysTheTemplateIsMissing()
        ' Handled late-bound as Object, its Template, AutoNumber and click handler reached by
        ' name.
        Dim button As Object = Fixture.LayoutControl("Fenmelix.ExcelQuoteInvoiceMaker.Button.Component.ExcelQuoteInvoiceMakerButton")
        QuoteMakerHost.Template("Quote.XCT", "[[C:Contact]]")
        button.Template = IO.Path.Combine(QuoteMakerHost.Templates, "Quote.XCT")
        button.AutoNumber = "Quotes"
        ' The handler is called directly; the trial is the only window.
        Assert.Equal({"FormTrial"}, Answering(Sub() button.Button_Click(Nothing, EventArgs.Empty), Trial))
        QuoteMakerHost.Until(Function() QuoteMakerHost.Ran().Any())
        Assert.Contains("AutoNumber=Q-0099", Data)
        ' A path with no file behind it.
        button.Template = IO.Path.Combine(QuoteMakerHost.Templates, "Gone.XCT")
        Dim texts = QuoteMakerHost.Until(Function()
                                             button.Button_Click(Nothing, EventArgs.Empty)
                                             Return True
                                         End Function)
        Assert.StartsWith("Cannot find the '", texts.Single())
    End Sub

    <Fact>
    Public Sub On043sOpportunityLayoutTheTemplateVerbOffersTheContactCompanyAndGroupTemplates()
        Fixture.App.ShowDetailView("Opportunity")
        Dim button = Fixture.LayoutControl("Fenmelix.ExcelQuoteInvoiceMaker.Button.Component.ExcelQuoteInvoiceMakerButton")
        ' A layout designer for the button's type on the opportunity view; its surface is disposed
        ' in Finally.
        Dim d As New ActHost.LayoutDesigner(button.GetType(), Fixture.App.DetailViews("Opportunity"))
        Try
            Dim filter As String = Nothing
            Assert.Equal({"DialogForm"}, Answering(Sub() d.RunVerb("Select Template..."), New Dictionary(Of String, Action(Of Form)) From {
                {"DialogForm", Sub(f) filter = CType(f.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), FileDialog).Filter}}))
            ' The three template extensions come in one pattern at the end of the filter.
            Assert.EndsWith("|*.XCT;*.XYT;*.XGT", filter)
        Finally
            d.Surface.Dispose()
        End Try
    End Sub
End Class
