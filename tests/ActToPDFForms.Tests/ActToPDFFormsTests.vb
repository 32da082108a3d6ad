' 061 Act! to PDF Forms: its command in the contact, company, group and opportunity list views (made
' for host v17, the add-on refuses this host's v22 with its own message: its main window is tested
' behind that check) fills a PDF form's fields from the current record and its related records as
' the form's field map says, names the filled form by its naming convention and AutoNumber in the
' document folder, and opens it or attaches it to the record.
Imports Fenmelix.ActToPDFForms

''' <summary>
''' Each test runs the add-on's windows inside the launched host and checks the files it leaves in
''' the document folder. The constructor sets the start state: the contact list with its first
''' contact current, an empty document folder, and PdfHost.Autonumbers(""). xUnit builds a new
''' instance for each Fact, so every test starts from that state. A test makes a template with
''' PdfHost.Form, gives it a field map (and, if it needs one, a naming convention) with PdfHost.Map,
''' and drives the main window through Run or a layout button through clsButton.Clicked. Windows
''' returns the windows that opened, with each message box given as its text. The test then reads
''' the filled file's field values back with PdfHost.Values, using the file name the naming
''' convention gives.
''' </summary>
<Collection("PDF")>
Public Class ActToPDFFormsTests
    ''' <summary>
    ''' The host taken from the PdfHost passed to the constructor; every test reaches the
    ''' application through its App.
    ''' </summary>
    Private ReadOnly Fixture As HostFixture
    ''' <summary>
    ''' The command's address; passing it to RunCommand is how the refusal test starts the add-on's
    ''' own command.
    ''' </summary>
    Private Const Urn As String = "act-ui://com.act/application/menu/tools/Act! to PDF Forms"

    Public Sub New(ByVal launched As PdfHost)
        Fixture = launched.Host
        Show(Fixture.App, "Contact")
        ' The file names the tests assert, such as "Order.pdf", hold only in an empty folder: the
        ' naming test shows that a name already taken gets a number added.
        For Each f In IO.Directory.GetFiles(PdfHost.Documents)
            IO.File.Delete(f)
        Next
        PdfHost.Autonumbers("")
    End Sub

    ''' <summary>The list view of a record type, its first record current (as a click on its row makes it).</summary>
    Public Shared Sub Show(ByVal app As Act.UI.ActApplication, ByVal recordType As String)
        app.ShowListView(recordType)
        ' The property is found by name, "Current" & recordType & "List" (for "Company",
        ' CurrentCompanyList), so recordType must name a type that has both properties; an empty
        ' list makes First throw.
        Dim list = CType(CallByName(app.ApplicationState, "Current" & recordType & "List", CallType.Get), IEnumerable(Of Object))
        ' CallType.Let sets Current<type> to the first record, in place of a click on its row.
        CallByName(app.ApplicationState, "Current" & recordType, CallType.Let, list.First())
    End Sub

    ''' <summary>A message box's text.</summary>
    Public Shared Function Text(ByVal f As Form) As String
        ' Reads the private instance field msgbox_text by reflection; on a form type without that
        ' field GetField returns Nothing and the call throws.
        Return CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
    End Function

    ''' <summary>Runs a command, answering its windows; the windows it opened, message boxes as their text.</summary>
    Public Shared Function Windows(ByVal command As Action, Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        ' A queue gives the texts back in the order the message boxes were handled.
        Dim texts As New Queue(Of String)
        ' Copies the caller's answers, so replacing their MessageBoxForm entry leaves the caller's
        ' dictionary unchanged; Nothing becomes an empty set.
        Dim all As New Dictionary(Of String, Action(Of Form))(If(answers, New Dictionary(Of String, Action(Of Form))))
        Dim given As Action(Of Form) = Nothing
        ' Keeps any handler the caller gave for message boxes (the product test clicks Yes with
        ' one), so it still runs after the text is recorded; given stays Nothing when there is
        ' none.
        all.TryGetValue("MessageBoxForm", given)
        all("MessageBoxForm") = Sub(m)
                                    texts.Enqueue(Text(m))
                                    given?.Invoke(m)
                                End Sub
        ' Each "MessageBoxForm" in Answering's list takes the next queued text; for the product
        ' test this gives the question's text, then "frmProducts", then Attached.
        Return Answering(command, all).Select(Function(n) If(n = "MessageBoxForm", texts.Dequeue(), n)).ToList()
    End Function

    ''' <summary>The main window as the command opens it once the add-on's checks pass, with the form chosen
    ''' from the frequent documents and the action picked, then Run pressed; the windows Run opened.</summary>
    Public Shared Function Run(ByVal template As String, ByVal open As Boolean, Optional ByVal setUp As Action(Of frmMain) = Nothing, Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        ' The template is written as the frequent documents, so cboTemplate lists it and the next
        ' line can pick it.
        PdfHost.Setting("FREQUENT_DOCUMENTS", template)
        Using f As New frmMain()
            f.Show()
            Dim combo = Find(Of ComboBox)(f, "cboTemplate")
            ' IndexOf gives -1 for a template that is not listed, which leaves the combo box with
            ' no selection.
            combo.SelectedIndex = combo.Items.IndexOf(template)
            Find(Of RadioButton)(f, If(open, "rbOpen", "rbDoNotOpen")).Checked = True
            ' Runs after the template and action are chosen, so a test can set more controls (the
            ' AutoNumber, the replacement number) before OK is pressed.
            setUp?.Invoke(f)
            ' The Using block disposes the main window only after Windows has returned the list of
            ' the windows OK opened.
            Return Windows(Sub() Find(Of Button)(f, "btnOK").PerformClick(), answers)
        End Using
    End Function

    Private Function Histories() As List(Of Act.Framework.Histories.History)
        ' All histories of the current contact; a test counts them before and after a run.
        Return Fixture.App.ActFramework.Histories.GetHistories(Nothing, Fixture.App.ApplicationState.CurrentContact, Nothing, True).Cast(Of Act.Framework.Histories.History)().ToList()
    End Function

    ''' <summary>
    ''' The one message a successful run that attaches its file shows; it is most tests' whole
    ''' expected window list.
    ''' </summary>
    Private Const Attached As String = "The document has been successfully attached!"

    <Fact>
    Public Sub TheCommandRefusesThisHostVersionWithItsOwnMessage()
        ' The first run must report success and open exactly one window.
        Assert.Equal(1, Windows(Sub() Assert.True(Fixture.App.RunCommand(Urn))).Count)
        Dim texts As New List(Of String)
        ' A second run through Answering collects that window's text, to check that the single
        ' window is the add-on's own refusal.
        Answering(Sub() Fixture.App.RunCommand(Urn), New Dictionary(Of String, Action(Of Form)) From {{"MessageBoxForm", Sub(f) texts.Add(Text(f))}})
        Assert.StartsWith("This add-on is designed to work with ", texts.Single())
        Assert.Contains(". We detected that your database version is v.22", texts.Single())
    End Sub

    <Fact>
    Public Sub RunFillsEachKindOfFieldFromTheCurrentContactAndAttachesTheFilledFormToItsHistory()
        Dim template = PdfHost.Form("Order")
        ' Keys are the PDF's field names, values the record fields to put in them; as these tests
        ' pair them, C: marks a contact field, Y: a company one, O: an opportunity one, P: and P2:
        ' a product's, V: the AutoNumber.
        PdfHost.Map(template, New Dictionary(Of String, String) From {{"Name", "C:TBL_CONTACT.FULLNAME"}, {"Company", "C:TBL_CONTACT.COMPANYNAME"}, {"Member", "C:TBL_CONTACT.CUSTOMER"},
                                                                      {"Country", "C:TBL_CONTACT.BUSINESS_COUNTRYNAME"}, {"Title", "C:TBL_CONTACT.JOBTITLE"}})
        Dim before = Histories().Count
        ' False picks rbDoNotOpen, so the run only attaches the file and shows Attached.
        Assert.Equal({Attached}, Run(template, False))
        ' With no naming convention given, the filled file takes the form's own name.
        Dim filled = IO.Path.Combine(PdfHost.Documents, "Order.pdf")
        Dim values = PdfHost.Values(filled)
        ' The combo box and the list take the option of the value (case and spaces aside); the check box is checked by a yes.
        Assert.Equal({"Chris Huffman", "Demo Corp", "/Yes", "United States", "President", Nothing}, {"Name", "Company", "Member", "Country", "Title", "Number"}.Select(Function(n) values(n)))
        ' The template keeps its empty fields; the contact's new history holds the filled form.
        Assert.Null(PdfHost.Values(template)("Name"))
        Assert.Equal(before + 1, Histories().Count)
        Dim history = Histories().Single(Function(h) h.Regarding = "Order.pdf")
        ' The history's attachment holds the same values, yet is a separate file from the one in
        ' the document folder.
        Assert.Equal(values, PdfHost.Values(history.Attachment.FileName))
        Assert.NotEqual(filled, history.Attachment.FileName)
    End Sub

    <Fact>
    Public Sub AContactWithoutAPictureLeavesThePictureFieldEmptyAndTheFormIsFilled()
        Dim template = PdfHost.Form("Photo")
        ' PHOTO goes into the text field Name; the contact has no picture, so Name stays empty
        ' while Company is still filled.
        PdfHost.Map(template, New Dictionary(Of String, String) From {{"Name", "C:TBL_CONTACT.PHOTO"}, {"Company", "C:TBL_CONTACT.COMPANYNAME"}})
        Assert.Equal({Attached}, Run(template, False))
        Dim values = PdfHost.Values(IO.Path.Combine(PdfHost.Documents, "Photo.pdf"))
        Assert.Equal({Nothing, "Demo Corp"}, {values("Name"), values("Company")})
    End Sub

    <Fact>
    Public Sub TheAutoNumberFillsItsFieldAndTheNameAndItsNextNumberKeepsItsWidthAReplacementNumberUsesNone()
        Dim template = PdfHost.Form("Invoice")
        PdfHost.Autonumbers("[Invoices]" & vbLf & "Syntax=INV-[#]" & vbLf & "Next=0042" & vbLf)
        ' The third argument is the naming convention, giving "Invoice INV-0042.pdf" for this run.
        PdfHost.Map(template, New Dictionary(Of String, String) From {{"Name", "C:TBL_CONTACT.FULLNAME"}, {"Number", "V:AutoNumber"}}, "[FormName] [AutoNumber]")
        ' Picks the Invoices AutoNumber in cboAutoNumber; Single throws unless exactly one such
        ' item is listed.
        Dim pick = Sub(f As frmMain)
                       Dim combo = Find(Of ComboBox)(f, "cboAutoNumber")
                       combo.SelectedItem = combo.Items.OfType(Of Autonumber)().Single(Function(a) a.Name = "Invoices")
                   End Sub
        Assert.Equal({Attached}, Run(template, False, pick))
        ' [#] in the syntax takes Next as written, "0042", so the field reads INV-0042.
        Assert.Equal("INV-0042", PdfHost.Values(IO.Path.Combine(PdfHost.Documents, "Invoice INV-0042.pdf"))("Number"))
        ' After the run, Next moves from 0042 to 0043 and keeps its four digits.
        Assert.Equal("0043", AutonumberManager.GetAutonumbers().Single().NextNumber)
        Assert.Equal({Attached}, Run(template, False, Sub(f)
                                                           pick(f)
                                                           ' The bypass option with replacement number 7 gives
                                                           ' INV-7, with no padding to the width of Next.
                                                           Find(Of RadioButton)(f, "rbUseBypassNumber").Checked = True
                                                           Find(Of TextBox)(f, "txtReplacementNumber").Text = "7"
                                                       End Sub))
        Assert.Equal("INV-7", PdfHost.Values(IO.Path.Combine(PdfHost.Documents, "Invoice INV-7.pdf"))("Number"))
        ' The replacement number does not use up the AutoNumber: Next is still 0043.
        Assert.Equal("0043", AutonumberManager.GetAutonumbers().Single().NextNumber)
    End Sub

    <Fact>
    Public Sub TheNamingConventionTakesFieldsAndFunctionsAndANameTakenGetsANumber()
        Dim template = PdfHost.Form("Letter")
        ' The convention mixes fields ([Contact.Last Name]) and functions, Ucase and Left with ";"
        ' between its arguments; Left(...;4) keeps the first four characters of the company name.
        PdfHost.Map(template, New Dictionary(Of String, String) From {{"Name", "C:TBL_CONTACT.FULLNAME"}}, "[FormName]_[Contact.Last Name]_Ucase([Contact.First Name])_Left([Contact.Company];4)")
        Run(template, False)
        Run(template, False)
        ' The second run finds the name taken and adds "1" before ".pdf"; sorting by name makes
        ' the order fixed.
        Assert.Equal({"Letter_Huffman_CHRIS_Demo.pdf", "Letter_Huffman_CHRIS_Demo1.pdf"}, IO.Directory.GetFiles(PdfHost.Documents).Select(Function(f) IO.Path.GetFileName(f)).OrderBy(Function(f) f))
    End Sub

    <Fact>
    Public Sub AFileWithoutFormOrWithoutFieldsOfTheViewsRecordIsRefused()
        ' The file made with False is refused with the message that it is not a form, as the only
        ' window.
        Assert.Equal({"This pdf file is not a form! Please choose another PDF file."}, Run(PdfHost.Form("Plain", False), False))
        Dim template = PdfHost.Form("Company")
        PdfHost.Map(template, New Dictionary(Of String, String) From {{"Name", "Y:TBL_COMPANY.NAME"}})
        ' The only mapped field is a company field, while the view is the contact list, so the run
        ' is refused.
        Assert.Equal({"This PDF Form cannot be run from this view because none of its fields is mapped to a Contact field!"}, Run(template, False))
        ' A file that is no PDF is refused with its load error, and no form loaded before is filled in its place.
        Dim broken = IO.Path.Combine(PdfHost.Forms, "Broken.pdf")
        ' The broken file is written among the forms, not the documents, so the next assertion's
        ' empty document folder shows that nothing was produced.
        IO.File.WriteAllText(broken, "no pdf")
        Assert.StartsWith("Unable to get the selected PDF form.", Run(broken, False).Single())
        ' No file appears: the Company form this test ran just before is not filled in place of
        ' the broken one.
        Assert.Empty(IO.Directory.GetFiles(PdfHost.Documents))
    End Sub

    <Fact>
    Public Sub FromACompanyTheContactIsChosenAmongItsContacts()
        ' Switches to the company list, its first company current, so the contact has to be chosen
        ' among its contacts.
        Show(Fixture.App, "Company")
        Dim template = PdfHost.Form("Visit")
        PdfHost.Map(template, New Dictionary(Of String, String) From {{"Company", "Y:TBL_COMPANY.NAME"}, {"Name", "C:TBL_CONTACT.FULLNAME"}})
        Dim listed As New List(Of String)
        ' frmRecords opens before the result; its handler records the listed contacts, picks the
        ' second one and presses OK.
        Assert.Equal({"frmRecords", Attached}, Run(template, False, Nothing, New Dictionary(Of String, Action(Of Form)) From {{"frmRecords", Sub(f)
                                                                                                                                                      Dim list = Find(Of ListBox)(f, "lstRecords")
                                                                                                                                                      listed.AddRange(list.Items.Cast(Of Act.Framework.Contacts.Contact)().Select(Function(c) c.FullName))
                                                                                                                                                      list.SelectedIndex = 1
                                                                                                                                                      Find(Of Button)(f, "btnOK").PerformClick()
                                                                                                                                                  End Sub}}))
        Assert.Equal(2, listed.Count)
        Dim values = PdfHost.Values(IO.Path.Combine(PdfHost.Documents, "Visit.pdf"))
        Assert.Equal("Demo Corp", values("Company"))
        ' Name holds the contact picked at index 1, not the first one listed.
        Assert.Equal(listed(1), values("Name"))
    End Sub

    <Fact>
    Public Sub FromAContactTheOpportunitiesAreChosenByStatusAndFillTheirRows()
        Dim template = PdfHost.Form("Quote")
        ' O: fills Name from the opportunity, P:Name fills Number from its product.
        PdfHost.Map(template, New Dictionary(Of String, String) From {{"Company", "C:TBL_CONTACT.COMPANYNAME"}, {"Name", "O:TBL_OPPORTUNITY.NAME"}, {"Number", "P:Name"}})
        Dim listed As New List(Of String)
        Assert.Equal({"frmSales", Attached}, Run(template, False, Nothing, New Dictionary(Of String, Action(Of Form)) From {{"frmSales", Sub(f)
                                                                                                                                                    Dim list = Find(Of ListView)(f, "lvwSales")
                                                                                                                                                    listed.AddRange(list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & "|" & i.SubItems(1).Text))
                                                                                                                                                    ' With chkOpen cleared the list shows 0 rows;
                                                                                                                                                    ' checking it again brings back the open
                                                                                                                                                    ' opportunity, which is then selected.
                                                                                                                                                    Find(Of CheckBox)(f, "chkOpen").Checked = False
                                                                                                                                                    listed.Add(list.Items.Count.ToString())
                                                                                                                                                    Find(Of CheckBox)(f, "chkOpen").Checked = True
                                                                                                                                                    list.Items(0).Selected = True
                                                                                                                                                    Find(Of Button)(f, "btnOK").PerformClick()
                                                                                                                                                End Sub}}))
        Assert.Equal({"Demo Corp renewal|Open", "0"}, listed)
        Dim values = PdfHost.Values(IO.Path.Combine(PdfHost.Documents, "Quote.pdf"))
        Assert.Equal("Demo Corp renewal", values("Name"))
        ' Number holds the name of the chosen opportunity's product.
        Assert.Equal("Support plan", values("Number"))
    End Sub

    <Fact>
    Public Sub FromAnOpportunityItsProductFillsTheProductRow()
        ' From the opportunity list no choice window opens: the current opportunity and its
        ' product fill the form directly.
        Show(Fixture.App, "Opportunity")
        Dim template = PdfHost.Form("Delivery")
        PdfHost.Map(template, New Dictionary(Of String, String) From {{"Name", "P:Name"}, {"Company", "O:TBL_OPPORTUNITY.NAME"}})
        Assert.Equal({Attached}, Run(template, False))
        Dim values = PdfHost.Values(IO.Path.Combine(PdfHost.Documents, "Delivery.pdf"))
        Assert.Equal({"Support plan", "Demo Corp renewal"}, {values("Name"), values("Company")})
    End Sub

    <Fact>
    Public Sub AnOpportunitysProductsArePickedOneByOneIntoTheRowsInTheListsOrder()
        Dim state = Fixture.App.ApplicationState
        Show(Fixture.App, "Opportunity")
        ' The opportunity is picked by name and made current; Single throws unless exactly one has
        ' that name.
        Dim opportunity = state.CurrentOpportunityList.Cast(Of Act.Framework.Opportunities.Opportunity)().Single(Function(o) o.Name = "Key account expansion")
        state.CurrentOpportunity = opportunity
        Dim lines = Fixture.App.ActFramework.Products.OpportunityProductManager
        For Each name In {"Training day", "Setup", "Licence"}
            Dim line = lines.CreateCustomEntity()
            line.Name = name
            ' Adds the three products one at a time, giving the opportunity several products, so
            ' the add-on asks whether to pick them.
            opportunity.UpdateProducts({line}, Nothing)
        Next
        Dim template = PdfHost.Form("Lines")
        PdfHost.Map(template, New Dictionary(Of String, String) From {{"Name", "P:Name"}, {"Company", "P2:Name"}, {"Number", "O:TBL_OPPORTUNITY.NAME"}})
        Dim listed As New List(Of String)
        Assert.Equal({"The current opportunity contains multiple products. Do you want to select them individually?", "frmProducts", Attached}, Run(template, False, Nothing, New Dictionary(Of String, Action(Of Form)) From {
            {"MessageBoxForm", Sub(m) If Text(m).StartsWith("The current") Then m.Controls.OfType(Of Button)().Single(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick()},
            {"frmProducts", Sub(f)
                                Dim list = Find(Of ListView)(f, "lvwProducts")
                                listed.AddRange(list.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text))
                                list.Items(0).Selected = True
                                ' Rows 0 and 2 are selected: the first fills the P: field (Name),
                                ' the second the P2: field (Company), in the list's order.
                                list.Items(2).Selected = True
                                Find(Of Button)(f, "btnOK").PerformClick()
                            End Sub}}))
        Assert.Equal(3, listed.Count)
        Dim values = PdfHost.Values(IO.Path.Combine(PdfHost.Documents, "Lines.pdf"))
        Assert.Equal({listed(0), listed(2), "Key account expansion"}, {values("Name"), values("Company"), values("Number")})
    End Sub

    <Fact>
    Public Sub AnotherPartsButtonMergesTheFormItNamesAndSaysAFormMissing()
        Dim template = PdfHost.Form("Button")
        PdfHost.Map(template, New Dictionary(Of String, String) From {{"Name", "C:TBL_CONTACT.FULLNAME"}, {"Number", "V:AutoNumber"}})
        PdfHost.Autonumbers("[Invoices]" & vbLf & "Syntax=INV-[#]" & vbLf & "Next=9" & vbLf)
        ' The frequent documents are emptied, and the button still finds the form by the name it
        ' is given.
        PdfHost.Setting("FREQUENT_DOCUMENTS", "")
        ' An empty AutoNumber name leaves the V:AutoNumber field Number empty, as the next line
        ' checks.
        Assert.Equal({Attached}, Windows(Sub() clsButton.Clicked(template, "", Fenmelix.ACTExpo.ACTFunctions.TableType.Contact, False)))
        Assert.Equal({"Chris Huffman", Nothing}, {"Name", "Number"}.Select(Function(n) PdfHost.Values(IO.Path.Combine(PdfHost.Documents, "Button.pdf"))(n)))
        ' The AutoNumber the button names numbers the form.
        Assert.Equal({Attached}, Windows(Sub() clsButton.Clicked(template, "Invoices", Fenmelix.ACTExpo.ACTFunctions.TableType.Contact, False)))
        ' Button.pdf is taken, so this file is Button1.pdf; Next=9 gives INV-9.
        Assert.Equal("INV-9", PdfHost.Values(IO.Path.Combine(PdfHost.Documents, "Button1.pdf"))("Number"))
        ' An empty form name gives only the message that the button has no form.
        Assert.Equal({"No form is currently assigned to this button."}, Windows(Sub() clsButton.Clicked("", "", Fenmelix.ACTExpo.ACTFunctions.TableType.Contact, False)))
        ' An unknown form name gives a message quoting that name.
        Assert.StartsWith("Cannot find the '" & template & "x' form.", Windows(Sub() clsButton.Clicked(template & "x", "", Fenmelix.ACTExpo.ACTFunctions.TableType.Contact, False)).Single())
    End Sub

    <Fact>
    Public Sub AButtonOnTheContactLayoutMergesTheContactShown()
        Dim template = PdfHost.Form("Layout")
        PdfHost.Map(template, New Dictionary(Of String, String) From {{"Name", "C:TBL_CONTACT.FULLNAME"}})
        PdfHost.Setting("FREQUENT_DOCUMENTS", "")
        ' The detail view now shows the contact made current in the constructor, and the layout
        ' button fills the form from that contact.
        Fixture.App.ShowDetailView("Contact")
        Assert.Equal({Attached}, Windows(Sub() clsButton.Clicked(template, "", Fenmelix.ACTExpo.ACTFunctions.TableType.Contact, False)))
        Assert.Equal("Chris Huffman", PdfHost.Values(IO.Path.Combine(PdfHost.Documents, "Layout.pdf"))("Name"))
    End Sub
End Class
