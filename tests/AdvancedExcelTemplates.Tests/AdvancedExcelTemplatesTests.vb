' 006 Advanced Excel Templates: its command (refused by its version check on this host), and behind it
' the main window merging the current record or every record of the list into a template through
' Excel's add-in (the stand-in of Excel's automation objects records the macro's run), 103's button
' reaching the same merge, the template opened for editing, the document's name, the autonumbers and
' what Excel hands back.
Imports Fenmelix.AdvancedExcelTemplates
Imports H = AdvancedExcelTemplates.Tests.AdvancedExcelTemplatesHost

<Collection("AdvancedExcelTemplates")>
Public Class AdvancedExcelTemplatesTests
    ''' <summary>
    ''' Shared by the whole collection, so the templates folder, the add-on's settings and Excel's
    ''' recorded runs persist; the constructor resets what the tests depend on.
    ''' </summary>
    Private ReadOnly F As AdvancedExcelTemplatesHost
    Private Const Urn = "act-ui://com.act/application/menu/tools/Advanced Excel Templates"

    Public Sub New(ByVal fixture As AdvancedExcelTemplatesHost)
        F = fixture
        ' Every test starts on the contact detail view; tests that switch views rely on this.
        F.Host.App.ShowDetailView("Contact")
        ' Rewritten per test so each starts with the Quote scheme (syntax Q-[#], next 007, leading
        ' zeros kept); by the offers test, the contact view offers Quote and Both, the group view
        ' Both and Members, and neither offers Accounts or Plain.
        IO.File.WriteAllLines(IO.Path.Combine(H.Templates, "Autonumbers.ini"), {"[B_Quote]", "Syntax=Q-[#]", "Next=007", "[BG_Both]", "[G_Members]", "[C_Accounts]", "[Plain]"})
        ' Without the file no naming convention applies; deleting a missing file does not throw.
        IO.File.Delete(IO.Path.Combine(H.Templates, "NamingConvention.txt"))
        H.Setting("ATTACH_TO_LIBRARY", False)
        ' Excel's thread appends to Runs, so it is cleared under the same lock, letting H.Runs(n)
        ' count from zero in each test.
        SyncLock Excel.Application.Runs
            Excel.Application.Runs.Clear()
        End SyncLock
    End Sub

    ''' <summary>
    ''' The current contact of the application state.
    ''' </summary>
    Private ReadOnly Property Chris As Act.Framework.Contacts.Contact
        Get
            Return F.Host.App.ApplicationState.CurrentContact
        End Get
    End Property

    ''' <summary>
    ''' The merge's data file: a [RecordN] header, one name=value line per placeholder, then the
    ''' AutoNumber line.
    ''' </summary>
    Private Function DataFile() As String()
        Return IO.File.ReadAllLines(H.TempFile("data_ET.fld"))
    End Function

    <Fact>
    Public Sub TheCommandShowsOnTheContactViewAndIsRefusedOnThisHost()
        ' Shows the view and returns the tags of its detail toolbar's items.
        Dim buttons = Function(view As String)
                          F.Host.App.ShowDetailView(view)
                          Dim bar = CType(F.Host.App.DetailViews(view).Controls.Find(view & " Detail Toolbar", True).Single(), DevComponents.DotNetBar.Bar)
                          Return Enumerable.Range(0, bar.Items.Count).Select(Function(k) CStr(bar.Items(k).Tag)).ToList()
                      End Function
        ' The command's button is on the contact toolbar only.
        Assert.Contains("Fenmelix928", buttons("Contact"))
        Assert.DoesNotContain("Fenmelix928", buttons("Company"))
        F.Host.App.ShowDetailView("Contact")
        ' The command is handled (True) yet its version check shows exactly one message box.
        Assert.StartsWith("This add-on is designed to work with Act! 2011or12or13.", H.Messages(Sub() Assert.True(F.Host.App.RunCommand(Urn))).Single())
    End Sub

    <Fact>
    Public Sub TheMainWindowMergesTheContactIntoTheTemplateThroughExcelsAddInWithTheNextAutoNumber()
        Dim template = H.Template("Letter.ECT", {"Dear [[C:Contact]] of [[C:Company]]", "[[C:Company]]", "From [[My:First Name]]"})
        ' Empty means the merge raised no message box or window.
        Assert.Empty(H.Merge(template, Sub(m)
                                           Find(Of ComboBox)(m, "cboAutoNumber").SelectedItem = Find(Of ComboBox)(m, "cboAutoNumber").Items.Cast(Of Autonumber)().Single(Function(a) a.Name = "Quote")
                                           Find(Of CheckBox)(m, "chkAttach").Checked = True
                                       End Sub))
        ' One macro run: the add-in's start macro with the add-in's path and the template's temp
        ' copy, its extension changed to .xls.
        Assert.Equal({"Addin_AdvancedExcelTemplates.XLA!AddIn_Start() on " & H.AddIn & ";" & H.TempFile("Letter.xls")}, H.Runs(1))
        ' Company is written once though used twice; Q-[#] with next 007 gives Q-007.
        Assert.Equal({"[Record1]", "C:Contact=Chris Huffman", "C:Company=Demo Corp", "My:First Name=Chris", "AutoNumber=Q-007"}, DataFile())
        ' Using the number moves the scheme on, keeping the three digits.
        Assert.Contains("Next=008", IO.File.ReadAllLines(IO.Path.Combine(H.Templates, "Autonumbers.ini")))
        ' The settings the add-in reads from the registry: document name from the template's name,
        ' folder, template, the attach box as checked, no auto-transfer, data file.
        Assert.Equal({"Letter", H.Documents, template, "True", "False", H.TempFile("data_ET.fld")},
                     {H.ExcelSetting("NameToSave"), H.ExcelSetting("DefaultDocumentLocation"), H.ExcelSetting("TemplateName"), H.ExcelSetting("AutoAttach"), H.ExcelSetting("AutoTransferData"), H.ExcelSetting("DataFile")})
    End Sub

    <Fact>
    Public Sub TheMainWindowOffersTheTemplatesAndAutoNumbersOfTheViewsTableAndTheChoicesLastMade()
        Dim letter = H.Template("Offer.ECT", {"[[C:Contact]]"})
        H.Template("Members.EGT", {"[[C:Group Name]]"})
        ' The first merge stores the choices the next window restores.
        H.Merge(letter, Sub(m) Find(Of CheckBox)(m, "chkBi").Checked = True)
        H.Runs(1)
        Using m As New FormMain()
            Assert.Contains("Offer.ECT", Find(Of ListBox)(m, "lstTemplates").Items.Cast(Of String)())
            ' The .EGT template is not listed on the contact view, which shows only the .ECT ones.
            Assert.DoesNotContain("Members.EGT", Find(Of ListBox)(m, "lstTemplates").Items.Cast(Of String)())
            Assert.Equal({"Quote", "Both"}, Find(Of ComboBox)(m, "cboAutoNumber").Items.Cast(Of Autonumber)().Select(Function(a) a.Name))
            Assert.Equal(letter, Find(Of TextBox)(m, "txtTemplate").Text)
            Assert.True(Find(Of CheckBox)(m, "chkBi").Checked)
            Assert.True(Find(Of RadioButton)(m, "rbClose").Checked)
        End Using
        F.Host.App.ShowDetailView("Group")
        Using m As New FormMain()
            ' On the group view only the .EGT template is listed.
            Assert.Equal({"Members.EGT"}, Find(Of ListBox)(m, "lstTemplates").Items.Cast(Of String)())
            Assert.Equal({"Both", "Members"}, Find(Of ComboBox)(m, "cboAutoNumber").Items.Cast(Of Autonumber)().Select(Function(a) a.Name))
        End Using
    End Sub

    <Fact>
    Public Sub TheScanTakesEachPlaceholderOnceFromTheVisibleSheetsAndTheDataFileFormatsItsValues()
        ' Reset in Finally, as the setting would otherwise persist into the collection's other
        ' tests.
        H.Setting("FORCE_DATEFORMAT", "yyyy/MM/dd")
        Try
            ' The company placeholder sits only on the hidden sheet.
            Dim template = H.Template("Scan.ECT", {"[[C:Contact]] [[C:Contact]], [[C:E-mail]]", "[[C:No Such]]", "[[C:Birth Date]]"}, {"[[C:Company]]"})
            H.Merge(template)
            H.Runs(1)
            ' Each placeholder once in order of first appearance, an unknown field empty, the
            ' hidden sheet's field absent, and the date in the forced format.
            Assert.Equal({"[Record1]", "C:Contact=Chris Huffman", "C:E-mail=chris@example.com", "C:No Such=", "C:Birth Date=1970/05/14", "AutoNumber="}, DataFile())
        Finally
            H.Setting("FORCE_DATEFORMAT", "")
        End Try
    End Sub

    <Fact>
    Public Sub AnOpportunitysTemplateTakesARowOfProductFieldsPerProduct()
        F.Host.App.ShowDetailView("Opportunity")
        H.Merge(H.Template("Quote.EOT", {"[[C:Opportunity Name]]", "[[P:Name.Row]] [[P:Price.Row]]", "[[P:Nothing Such.Row]]"}))
        H.Runs(1)
        ' A .Row placeholder is numbered per product: one product gives Row1 lines, an unknown
        ' product field is empty.
        Assert.Equal({"[Record1]", "C:Opportunity Name=Demo Corp renewal", "P:Name.Row1=Support plan", "P:Price.Row1=12000", "P:Nothing Such.Row1=", "AutoNumber="}, DataFile())
    End Sub

    <Fact>
    Public Sub ATypedNumberIsUsedWithoutMovingTheSchemeOnAndTheNamingConventionNamesTheDocument()
        ' Traced: autonumber Q-77, first four letters of the company, the template's name in
        ' capitals, the contact's initials, then the year.
        IO.File.WriteAllLines(IO.Path.Combine(H.Templates, "NamingConvention.txt"), {"[NamingConvention]", "Contact=[AutoNumber] Left([Contact.Company];4) Ucase([TemplateName]) Initials([Contact.Contact]) [Year]"})
        Dim template = H.Template("Invoice.ECT", {"[[C:Contact]]"})
        H.Merge(template, Sub(m)
                              Find(Of ComboBox)(m, "cboAutoNumber").SelectedItem = Find(Of ComboBox)(m, "cboAutoNumber").Items.Cast(Of Autonumber)().Single(Function(a) a.Name = "Quote")
                              ' A typed number goes into the scheme's syntax in place of the next
                              ' number.
                              Find(Of TextBox)(m, "txtBypassNumber").Text = "77"
                          End Sub)
        H.Runs(1)
        Assert.Equal("AutoNumber=Q-77", DataFile().Last())
        ' The scheme stays at 007, as the typed number is not counted.
        Assert.Contains("Next=007", IO.File.ReadAllLines(IO.Path.Combine(H.Templates, "Autonumbers.ini")))
        Assert.Equal("Q-77 Demo INVOICE CH " & Now.Year, H.ExcelSetting("NameToSave"))
    End Sub

    <Fact>
    Public Sub ANamingConventionMayRepeatACallUseLtrimOrRtrimAndLeaveACallUnclosed()
        ' Traced: Rtrim([AutoNumber] ) gives Q-1, Ltrim( x) gives x, each Left(...;3) gives Inv,
        ' "(1)" stays, and the unclosed Ucase(draft stays as written.
        IO.File.WriteAllLines(IO.Path.Combine(H.Templates, "NamingConvention.txt"), {"[NamingConvention]", "Contact=Rtrim([AutoNumber] )Ltrim( x) Left([TemplateName];3)-Left([TemplateName];3) (1) Ucase(draft"})
        ' The module is not public, so its method is reached by reflection.
        Dim naming = GetType(FormMain).Assembly.GetType("Fenmelix.AdvancedExcelTemplates.modNamingConventionTreatment")
        Assert.Equal("Q-1x Inv-Inv (1) Ucase(draft", naming.GetMethod("GetNewNameBasedOnNamingConvention").Invoke(Nothing, {Chris, IO.Path.Combine(H.Templates, "Invoice.ECT"), Fenmelix.ACTExpo.ACTFunctions.TableType.Contact, "Q-1"}))
    End Sub

    <Fact>
    Public Sub EveryRecordOfTheCurrentListIsMergedInTurnAsExcelHandsEachBack()
        Dim template = H.Template("Mailing.ECT", {"[[C:Contact]]"})
        Dim names As New List(Of String)
        Dim shown As String = Nothing
        Dim count = F.Host.App.ApplicationState.CurrentContactList.Count
        ' Checking the lookup box merges every record of the current list.
        H.Merge(template, Sub(m) Find(Of CheckBox)(m, "chkLookup").Checked = True, New Dictionary(Of String, Action(Of Form)) From {{"frmProgressBar", Sub(p)
                                                                                                                            For i = 1 To count
                                                                                                                                ' For each record: wait for its macro run, keep its
                                                                                                                                ' Contact line, then hand back the return text that
                                                                                                                                ' lets the next record go on.
                                                                                                                                H.Runs(i)
                                                                                                                                names.Add(DataFile()(1))
                                                                                                                                H.ExcelReturns("False^False^^")
                                                                                                                                ' Continues once the next run starts or the close
                                                                                                                                ' button reads "Close" after the last record.
                                                                                                                                H.WaitFor(Function() Excel.Application.Runs.Count > i OrElse p.Controls("btnClose").Text = "Close")
                                                                                                                            Next
                                                                                                                            shown = p.Controls("lblMessage").Text
                                                                                                                        End Sub}})
        Assert.Equal(F.Host.App.ApplicationState.CurrentContactList.Cast(Of Act.Framework.Contacts.Contact)().Select(Function(c) "C:Contact=" & c.FullName), names)
        ' The progress window reports the number of records.
        Assert.Equal(count & " records processed", shown)
    End Sub

    <Fact>
    Public Sub CancellingTheListMergeEndsItAfterTheRecordBeingMerged()
        Dim shown As String = Nothing
        H.Merge(H.Template("Stopped.ECT", {"[[C:Contact]]"}), Sub(m) Find(Of CheckBox)(m, "chkLookup").Checked = True, New Dictionary(Of String, Action(Of Form)) From {{"frmProgressBar", Sub(p)
                                                                                                                                                                           H.Runs(1)
                                                                                                                                                                           ' Pressed while the first record is being merged.
                                                                                                                                                                           Find(Of System.Windows.Forms.Button)(p, "btnClose").PerformClick()
                                                                                                                                                                           shown = p.Controls("lblMessage").Text & "|" & p.Controls("btnClose").Text
                                                                                                                                                                       End Sub}})
        Assert.Equal("1 record updated|Close", shown)
        ' Leaves time for any further run to appear before counting exactly one.
        Threading.Thread.Sleep(200)
        Assert.Single(H.Runs(1))
    End Sub

    <Fact>
    Public Sub ExcelsReturnRecordsAHistoryWithTheDocumentOrBesideItAndWritesTheValuesHandedBack()
        H.Merge(H.Template("Returned.ECT", {"[[C:Contact]]"}))
        H.Runs(1)
        Dim document = IO.Path.Combine(H.Documents, "Returned.xls")
        IO.File.WriteAllText(document, "merged")
        ' Queried anew on each call so WaitFor sees histories made by the add-on's timer.
        Dim histories = Function() F.Host.App.ActFramework.Histories.GetHistories(Nothing, Chris, Nothing, True).Cast(Of Act.Framework.Histories.History)()
        ' History tab (the default): the history carries the document.
        H.ExcelReturns("True^True^Quote sent^" & document)
        ' The history's attachment holds the document's content.
        H.WaitFor(Function() histories().Any(Function(x) x.Regarding = "Quote sent"))
        Assert.Equal("merged", IO.File.ReadAllText(histories().Single(Function(x) x.Regarding = "Quote sent").Attachment.FileName))
        ' Library: the history, then the document attached on its own under its name.
        H.Setting("ATTACH_TO_LIBRARY", True)
        H.ExcelReturns("True^True^Invoice sent^" & document)
        ' In library mode a second history, regarding the document's file name, carries the
        ' document.
        H.WaitFor(Function() histories().Any(Function(x) x.Regarding = "Returned.xls"))
        Assert.Null(histories().Single(Function(x) x.Regarding = "Invoice sent").Attachment)
        ' The values of Return.fld written into the record.
        Dim title = F.Host.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.JOBTITLE")
        Try
            ' Return.fld has a section per field with its Value line; backslashes become slashes
            ' for the file path used here.
            IO.File.WriteAllLines(CObj(H.Member("Plugin", "ThisAddon")).DataFolder.Replace("\", "/") & "/Return.fld", {"[Title]", "Value=Chairman"})
            H.ExcelReturns("ReturningValues")
            H.WaitFor(Function() Equals(title.GetValue(Chris), "Chairman"))
        Finally
            ' Restored because the button test expects the title President.
            title.SetValue(Chris, "President")
            Chris.Update()
        End Try
    End Sub

    <Fact>
    Public Sub ANewTemplateCopiedFromTheMasterAndTheChosenOneOpenInExcelForEditingWithTheFieldsTheAddInOffers()
        Dim made = IO.Path.Combine(H.Templates, "Welcome.ECT")
        ' Removed first so that btnNew must create the template anew.
        IO.File.Delete(made)
        Dim template = H.Template("Edited.ECT", {"[[C:Contact]]"})
        Using m As New FormMain()
            m.Show()
            ' The name asked for (Mono's InputBox is a plain Form).
            Answering(Sub() Find(Of System.Windows.Forms.Button)(m, "btnNew").PerformClick(), New Dictionary(Of String, Action(Of Form)) From {{"Form", Sub(b)
                                                                                                                                                         H.Descendants(b).OfType(Of TextBox)().Single().Text = "Welcome"
                                                                                                                                                         H.Descendants(b).OfType(Of System.Windows.Forms.Button)().First(Function(x) x.Text.Replace("&", "") = "OK").PerformClick()
                                                                                                                                                     End Sub}})
            ' The name typed is made into a template path with the .ECT extension.
            Assert.Equal(made, Find(Of TextBox)(m, "txtTemplate").Text)
            ' The new template is a byte-for-byte copy of the master workbook.
            Assert.Equal(IO.File.ReadAllBytes(IO.Path.Combine(CObj(H.Member("Plugin", "ThisAddon")).DataFolder.Replace("\", "/"), "Master_AdvancedExcelTemplates.XLS")), IO.File.ReadAllBytes(made))
            Assert.Equal({"Addin_AdvancedExcelTemplates.XLA!AddIn_Start() on " & H.AddIn & ";" & made}, H.Runs(1))
            Find(Of TextBox)(m, "txtTemplate").Text = template
            ' Editing opens the chosen template through the same start macro, the second run.
            Find(Of System.Windows.Forms.Button)(m, "btnEdit").PerformClick()
        End Using
        Assert.Equal("Addin_AdvancedExcelTemplates.XLA!AddIn_Start() on " & H.AddIn & ";" & template, H.Runs(2).Last())
        ' The edit flag tells the add-in to open the template for editing.
        Assert.Equal({"True", template}, {H.ExcelSetting("EditTemplate"), H.ExcelSetting("TemplateName")})
        Dim fields = IO.File.ReadAllLines(H.TempFile("db_ET.fld"))
        Assert.Equal({"[Fields]", "[MyRecordFields]"}, fields.Where(Function(l) l.StartsWith("[")))
        ' The company field is offered in both sections, hence twice.
        Assert.Equal(2, fields.Count(Function(l) l = "Company=TBL_CONTACT.COMPANYNAME"))
    End Sub

    <Fact>
    Public Sub The103ButtonMergesItsTemplateWithItsAutoNumberAndSaysWhatItLacks()
        ' Held as Object so Template and AutoNumber are set late-bound.
        Dim button = CType(F.Host.LayoutControl("Fenmelix.AdvancedExcelTemplates.Button.Component.AdvExcelTemplatesButton"), Object)
        Dim press = Function() H.Messages(Sub() Dialogs.Click(CType(button, Control).Controls.OfType(Of System.Windows.Forms.Button)().Single()))
        button.Template = ""
        ' With no template, pressing says so.
        Assert.Equal({"No Template is currently assigned to this button."}, press())
        ' Leaves the document open in Excel, which gives the second macro run below.
        H.Setting("ACTION_OPEN", True)
        Dim template = H.Template("Button.ECT", {"[[C:Contact]] [[C:Title]]"})
        button.Template = template & ".gone"
        ' A missing template file is reported by its path.
        Assert.StartsWith("Cannot find the '" & template & ".gone' Template.", press().Single())
        button.Template = template
        button.AutoNumber = "Quote"
        Assert.Empty(press())
        ' The document left open in Excel: the workbook's own macro run again after the merge.
        Assert.Equal({"Addin_AdvancedExcelTemplates.XLA!AddIn_Start() on " & H.AddIn & ";" & H.TempFile("Button.xls"), "'Button.xls'!RunAfterMerge() on " & H.AddIn & ";" & H.TempFile("Button.xls")}, H.Runs(2))
        ' Q-007 again, as the constructor rewrote the autonumber file.
        Assert.Equal({"[Record1]", "C:Contact=Chris Huffman", "C:Title=President", "AutoNumber=Q-007"}, DataFile())
        ' The button merges without leaving the main window open.
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(x) TypeOf x Is FormMain)
    End Sub
End Class
