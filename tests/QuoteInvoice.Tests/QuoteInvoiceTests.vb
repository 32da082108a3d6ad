' 065 Excel Quote-Invoice Maker II: its command on the contact, company and group views and its
' button on a detail view's Opportunities tab (made for host v17, the add-on refuses this host's v22
' with its own message: its main window is tested behind that check), where the chosen template is
' merged with the current record into a document saved by the template's naming convention and
' opened in Excel or attached to the record; what Excel's add-in returns (field values, a history);
' the template settings, autonumbers and the field list for the add-in.
Imports Microsoft.Win32
Imports Fenmelix.ExcelQuoteInvoiceMakerII

<Collection("QuoteInvoice")>
Public Class QuoteInvoiceTests
    ''' <summary>
    ''' Shared by every test, so a test that switches views puts the contact detail view back in a
    ''' Finally block.
    ''' </summary>
    Private ReadOnly Fixture As HostFixture
    ''' <summary>
    ''' The contact that the contact detail view's merges are checked against; Chris looks it up by
    ''' this ID.
    ''' </summary>
    Private Const ChrisID As String = "c0000000-0000-4000-8000-000000000001"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this constructor resets the shared state each
    ''' test reads: the contact detail view, an empty documents folder, no per-template settings, a
    ''' single autonumber scheme and no opportunities picked in a grid.
    ''' </summary>
    Public Sub New(ByVal launched As QuoteHost)
        Fixture = launched.Host
        Fixture.App.ShowDetailView("Contact")
        ' GetFiles lists only the folder's own files, so the templates and temp subfolders under
        ' it survive; templates pile up, and each test writes its template under a name of its
        ' own.
        For Each f In IO.Directory.GetFiles(QuoteHost.Documents)
            IO.File.Delete(f)
        Next
        ' Drops the settings a test saved through the settings window, so the merges here are
        ' attached to the History tab and named after the template.
        IO.File.Delete(IO.Path.Combine(QuoteHost.Templates, "TemplateSettings.ini"))
        ' One scheme only, which GetAutonumbers().Single() relies on after the editor test has
        ' added another; the leading zero of 0099 lets the first test see the width kept, 0099
        ' becoming 0100 rather than 100.
        IO.File.WriteAllText(IO.Path.Combine(QuoteHost.Templates, "Autonumbers.ini"), "[Quotes]" & vbLf & "Syntax=Q-[#]" & vbLf & "Next=0099" & vbLf)
        ' The list the add-on merges from when opportunities were picked in a grid; left filled,
        ' its opportunity would reach every later merge.
        CObj(QuoteHost.Member("Plugin", "SelectedOppsManuallySelectedInGrid")).Clear()
    End Sub

    ''' <summary>
    ''' Read afresh on each use, so a field the add-on has just written shows in the assertion.
    ''' </summary>
    Private ReadOnly Property Chris As Act.Framework.Contacts.Contact
        Get
            Return Fixture.App.ActFramework.Contacts.GetContactsByID(Nothing, {New Guid(ChrisID)})(0)
        End Get
    End Property

    <Fact>
    Public Sub TheCommandRefusesThisHostAndTheMainWindowMergesTheTemplateIntoADocumentAttachedToTheContact()
        ' The command, in the contact list view's menu (003's Contacts view), refused.
        Fixture.App.ShowListView("Contact")
        ' Messages returns message box texts and other windows' type names; Single shows the
        ' refusal box was the only window, and RunCommand must also return True.
        Assert.StartsWith("This add-on is designed to work with v17.", QuoteHost.Messages(Sub() Assert.True(Fixture.App.RunCommand("act-ui://com.act/application/menu/tools/Excel Quote-Invoice Maker II"))).Single())
        Fixture.App.ShowDetailView("Contact")
        QuoteHost.Template("Quote.xlsx", New Dictionary(Of String, String) From {{"A1", "Quote for [[C:Contact]]"}, {"A2", "[[C:Title]]"}, {"A3", "No [[V:AutoNumber]]"}, {"A4", "[[Y:Nothing Such]]x"}})
        ' Both flags off: a workbook, not opened but attached, with no window besides the one
        ' message.
        Assert.Equal({"The file has been successfully attached to the History tab."}, QuoteHost.Merge("Quote.xlsx", "Quotes", False, False))
        Dim doc = IO.Path.Combine(QuoteHost.Documents, "Quote.xlsx")
        ' One string per used row; with one column: the contact's name, its title, Q- with the
        ' scheme's next number 0099, and for the last placeholder nothing, leaving only the
        ' literal x after it.
        Assert.Equal({"Quote for Chris Huffman", "President", "No Q-0099", "x"}, QuoteHost.Cells(doc))
        ' Single fails unless exactly one history of the contact has an attachment named after the
        ' template.
        Dim h = Fixture.App.ActFramework.Histories.GetHistories(Nothing, Chris, Nothing, True).Single(Function(x) x.Attachment IsNot Nothing AndAlso x.Regarding = "Quote.xlsx")
        ' The autonumber used moves on, keeping its width.
        Assert.Equal("0100", AutonumberManager.GetAutonumbers().Single().NextNumber)
    End Sub

    <Fact>
    Public Sub TheOpportunitiesTabGetsTheButtonAndGridMenuItemWhoseClicksRefuseThisHostAndOpportunitiesChosenInAGridAreMergedWithoutAsking()
        Dim tab = Fixture.App.DetailViews("Contact").Tabs.TabPages("opportunityTab")
        ' Single asserts exactly one button with this text on the tab's tool strip.
        Dim button = tab.Controls.Find("toolStrip", True).OfType(Of ToolStrip)().Single().Items.OfType(Of ToolStripButton)().Single(Function(b) b.Text = "Create Quote or Invoice")
        ' The click meets the same host check as the command and is refused with one message.
        Assert.Contains("designed to work with", QuoteHost.Messages(Sub() button.PerformClick()).Single())
        ' Its item on the context menu of the tab's grid (theGrid), refused alike.
        Dim item = tab.Controls.Find("theGrid", True).Single().ContextMenu.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Name = "QIMOppTab")
        Assert.Equal("Create Quote or Invoice...", item.Text)
        Assert.Contains("designed to work with", QuoteHost.Messages(Sub() item.PerformClick()).Single())
        ' The opportunity list view (the last view type the add-on counts) takes nothing.
        Fixture.App.ShowListView("Opportunity")
        ' Back on the contact detail view, whose tab's grid the following merge reads.
        Fixture.App.ShowDetailView("Contact")
        ' Behind the check: the opportunity picked in the grid is the merge's, with its product rows.
        Dim opp = Fixture.App.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, {New Guid("f0000000-0000-4000-8000-000000000001")})(0)
        ' Filling the add-on's list directly is how this test picks the opportunity; the
        ' constructor empties it before the next test.
        CObj(QuoteHost.Member("Plugin", "SelectedOppsManuallySelectedInGrid")).Add(opp)
        ' Two product rows with name and price, for an opportunity with one product, so the second
        ' row stays empty.
        QuoteHost.Template("Opp.xlsx", New Dictionary(Of String, String) From {{"A1", "[[O:Opportunity Name.Row1]]"}, {"A2", "[[P:Name.Row1]]"}, {"B2", "[[P:Price.Row1]]"}, {"A3", "[[P:Name.Row2]]"}, {"B3", "[[P:Price.Row2]]"}})
        ' (The chooser, taking them on its load, closes at once.)
        Assert.Equal("The file has been successfully attached to the History tab.", QuoteHost.Merge("Opp.xlsx", Nothing, False, False).Last())
        ' The empty second product row is hidden (blank lines deleted by default).
        Dim doc = IO.Path.Combine(QuoteHost.Documents, "Opp.xlsx")
        ' The used range spans columns A and B, so the first row ends with an empty field after
        ' its bar, and the price shows formatted as 12000; there is no third entry, so the emptied
        ' row lies outside the used range, and its hidden flag is read from the sheet below.
        Assert.Equal({"Demo Corp renewal|", "Support plan|12000"}, QuoteHost.Cells(doc))
        Using book As New ClosedXML.Excel.XLWorkbook(doc)
            Assert.True(book.Worksheet(1).Row(3).IsHidden)
        End Using
    End Sub

    <Fact>
    Public Sub OnTheOpportunityListWithNoneSelectedTheMergeGoesOnWithoutItsContact()
        ' Undone in the Finally block, so later tests start from the contact detail view even when
        ' an assertion fails.
        Fixture.App.ShowListView("Opportunity")
        Try
            ' Nothing selected, so there is no record to take a contact from.
            Fixture.App.ListViews("Opportunity").Grid.ClearSelection()
            QuoteHost.Template("NoOpp.xlsx", New Dictionary(Of String, String) From {{"A1", "Quote for [[C:Contact]]x"}})
            Assert.Equal("The file has been successfully attached to the History tab.", QuoteHost.Merge("NoOpp.xlsx", Nothing, False, False).Last())
            ' The contact placeholder becomes empty, so "Quote for [[C:Contact]]x" gives "Quote
            ' for x".
            Assert.Equal({"Quote for x"}, QuoteHost.Cells(IO.Path.Combine(QuoteHost.Documents, "NoOpp.xlsx")))
        Finally
            Fixture.App.ShowDetailView("Contact")
        End Try
    End Sub

    <Fact>
    Public Sub APdfIsWrittenFromTheWorkbookResavedByExcelAndAttached()
        QuoteHost.Template("Pdf.xlsx", New Dictionary(Of String, String) From {{"A1", "Quote for [[C:Contact]]"}})
        Assert.Equal({"The file has been successfully attached to the History tab."}, QuoteHost.Merge("Pdf.xlsx", Nothing, True, False))
        ' Single shows no workbook is left beside the PDF in the documents folder.
        Dim pdf = IO.Directory.GetFiles(QuoteHost.Documents).Single()
        ' The extension comes in upper case, and the name is compared exactly.
        Assert.Equal("Pdf.PDF", IO.Path.GetFileName(pdf))
        ' Import mode opens the file only for reading; the one-cell sheet gives one page.
        Using doc = PdfSharpCore.Pdf.IO.PdfReader.Open(pdf, PdfSharpCore.Pdf.IO.PdfDocumentOpenMode.Import)
            Assert.Equal(1, doc.PageCount)
        End Using
        Assert.Contains(Fixture.App.ActFramework.Histories.GetHistories(Nothing, Chris, Nothing, True), Function(h) h.Attachment IsNot Nothing AndAlso h.Regarding = "Pdf.PDF")
    End Sub

    <Fact>
    Public Sub OpeningTheDocumentRunsExcelOnItWithTheAddInAndTheMergeSettingsAndListensForItsReturn()
        Dim log = IO.Path.Combine(QuoteHost.Documents, "excel.log")
        ' Excel's path is pointed at a shell script that writes the arguments it is started with
        ' to the log, so the test sees how the add-on launches Excel.
        Dim excel = IO.Path.Combine(IO.Path.GetTempPath(), "excel-" & Guid.NewGuid().ToString("N") & ".sh")
        IO.File.WriteAllText(excel, "#!/bin/sh" & vbLf & "echo ""$@"" > '" & log & "'" & vbLf)
        ' Made executable before the add-on starts it; this needs a system with chmod and /bin/sh.
        Process.Start("chmod", "+x " & excel).WaitForExit()
        QuoteHost.Setting("EXCEL_EXECUTABLE_PATH", excel)
        QuoteHost.Template("Open.xlsx", New Dictionary(Of String, String) From {{"A1", "[[C:Contact]]"}})
        ' Opening the document instead of attaching it shows no window and no message.
        Assert.Empty(QuoteHost.Merge("Open.xlsx", Nothing, False, True))
        Dim doc = IO.Path.Combine(QuoteHost.Documents, "Open.xlsx")
        ' The script runs as its own process, so the log is polled for up to 50 × 100 ms, five
        ' seconds; if it never appears, ReadAllText below throws.
        For i = 1 To 50
            If IO.File.Exists(log) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' Trim drops echo's trailing newline; the only argument is the document's path.
        Assert.Equal(doc, IO.File.ReadAllText(log).Trim())
        ' The merge leaves settings for Excel's add-in: the template's path, the mode and the
        ' merged contact's ID.
        Assert.Equal(IO.Path.Combine(QuoteHost.Templates, "Open.xlsx"), QuoteHost.Setting("ADDIN_TEMPLATE"))
        Assert.Equal("Merge", QuoteHost.Setting("ADDIN_OPENMODE"))
        Assert.Equal(ChrisID, QuoteHost.Setting("ADDIN_MERGEDCONTACT"))
        Using key = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\Excel\Addins\Addin_ExcelQuoteInvoiceMaker.XLA")
            Assert.Equal(3, key.GetValue("LoadBehavior"))
        End Using
        ' Ends the listening for Excel's return that this merge started, so it does not go on into
        ' later tests.
        QuoteHost.Call("modConnectionExcel", "StopListening")
    End Sub

    <Fact>
    Public Sub ExcelsReturnWritesTheFieldValuesAndRecordsALetterSentHistory()
        Dim data = IO.Path.Combine(QuoteHost.Documents, "return.ini")
        ' The data file names the record by ID under Records and gives field values by display
        ' name under ContactValues.
        IO.File.WriteAllText(data, "[Records]" & vbLf & "Contact=" & ChrisID & vbLf & "[ContactValues]" & vbLf & "Title=Chairman" & vbLf)
        Using key = Registry.CurrentUser.CreateSubKey("Software\VB and VBA Program Settings\Excel Quote-Invoice Maker\Settings\Temp")
            ' Eight fields joined by "^"; as asserted below, the third is the contact's ID, the
            ' sixth becomes the history's Regarding and the eighth is the data file, deleted once
            ' treated.
            key.SetValue("Return", String.Join("^", "2", "1", ChrisID, "False", "True", "Quote Q-7 sent", "", data))
        End Using
        ' The listener's tick: the value read, removed, and treated.
        Dim value As String
        ' Read back as the listener would; the test then treats the value itself instead of
        ' waiting for a tick.
        Using key = Registry.CurrentUser.OpenSubKey("Software\VB and VBA Program Settings\Excel Quote-Invoice Maker\Settings\Temp")
            value = CStr(key.GetValue("Return"))
        End Using
        Dim texts = QuoteHost.Messages(Sub() QuoteHost.Call("modConnectionExcel", "TreatDataReturnedFromExcel", value))
        ' Compared exactly, its trailing CRLF included.
        Assert.Equal({"Contact 'Chris Huffman' has been updated sucessfully! " & vbCrLf}, texts)
        Assert.Equal("Chairman", Chris.Fields("TBL_CONTACT.JOBTITLE", True))
        Assert.Contains(Fixture.App.ActFramework.Histories.GetHistories(Nothing, Chris, Nothing, True), Function(h) h.Regarding = "Quote Q-7 sent")
        Assert.False(IO.File.Exists(data))
    End Sub

    <Fact>
    Public Sub TemplateSettingsAreKeptPerTemplateOverTheDefaultSectionAndNameTheDocument()
        QuoteHost.Template("Named.xlsx", New Dictionary(Of String, String) From {{"A1", "[[C:Contact]]"}})
        ' Only the Default section, so the template's settings come from it until the window saves
        ' its own.
        IO.File.WriteAllText(IO.Path.Combine(QuoteHost.Templates, "TemplateSettings.ini"), "[Default]" & vbLf & "NamingConvention=Default-[TemplateName]" & vbLf)
        Dim fi As New IO.FileInfo(IO.Path.Combine(QuoteHost.Templates, "Named.xlsx"))
        Assert.Equal("Default-[TemplateName]", New TemplateSettings(fi).NamingConvention)
        ' The window saves settings for this template alone: a naming convention with functions
        ' and a slash, "_" to replace illegal characters, and documents attached as files.
        Using f As New frmTemplateSettings(fi)
            f.Show()
            Find(Of TextBox)(f, "txtNamingConvention").Text = "Left([Contact.Contact];5)-Initials([Contact.Contact])/x"
            Find(Of TextBox)(f, "txtReplacementCharacter").Text = "_"
            Find(Of RadioButton)(f, "rbDocumentFile").Checked = True
            Find(Of Button)(f, "btnOK").PerformClick()
        End Using
        Dim s As New TemplateSettings(fi)
        Assert.Equal(TemplateSettings.TypeOfAttachment.DocumentAsFile, s.AttachmentType)
        ' The functions of the name are worked out, the illegal character replaced, a taken name numbered.
        For i = 1 To 2
            ' Attaching as a file goes to the Documents tab; the second merge finds the first
            ' document's name taken.
            Assert.Equal({"The file has been successfully attached to the Documents tab."}, QuoteHost.Merge("Named.xlsx", "Quotes", False, False))
        Next
        ' Worked out: the first five letters of the contact's name, a hyphen and its initials,
        ' then "/x" with the slash turned to "_"; the taken name gets 1 before the extension, and
        ' ordering by length puts the unnumbered file first.
        Assert.Equal({"Chris-CH_x.xlsx", "Chris-CH_x1.xlsx"}.Select(Function(n) IO.Path.Combine(QuoteHost.Documents, n)), IO.Directory.GetFiles(QuoteHost.Documents).OrderBy(Function(n) n.Length))
    End Sub

    <Fact>
    Public Sub InTheOpportunityViewItsSeveralProductsArePickedOneByOneWhenAsked()
        Dim opp = Fixture.App.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, {New Guid("f0000000-0000-4000-8000-000000000001")})(0)
        ' A second product for the shared opportunity, removed in the Finally block so other tests
        ' see one product.
        Dim added = Fixture.App.ActFramework.Products.OpportunityProductManager.CreateCustomEntity()
        added.Name = "Training"
        added.Price = 900
        opp.UpdateProducts({added}, Nothing)
        Try
            Fixture.App.ApplicationState.CurrentOpportunity = opp
            Fixture.App.ShowDetailView("Opportunity")
            QuoteHost.Template("Products.xlsx", New Dictionary(Of String, String) From {{"A1", "[[O:Opportunity Name.Row1]]"}, {"A2", "[[P:Name.Row1]]"}, {"A3", "[[P:Name.Row2]]"}})
            Dim listed As New List(Of String)
            ' The message box is answered Yes, found by its button text with "&" removed; the
            ' product chooser's items are noted, the first unchecked and OK pressed.
            Dim texts = QuoteHost.Merge("Products.xlsx", Nothing, False, False, New Dictionary(Of String, Action(Of Form)) From {
                {"MessageBoxForm", Sub(m) m.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")?.PerformClick()},
                {"frmProducts", Sub(f)
                                    Dim list = Find(Of CheckedListBox)(f, "lstProducts")
                                    listed.AddRange(list.Items.Cast(Of Object)().Select(Function(o) list.GetItemText(o)))
                                    list.SetItemChecked(0, False)
                                    Find(Of Button)(f, "btnOK").PerformClick()
                                End Sub}})
            ' The question answered Yes comes first; the product chooser second.
            Assert.Equal("frmProducts", texts(1))
            Assert.Equal(2, listed.Count)
            ' The product left checked fills the first product row; the second row, empty, is hidden.
            Dim doc = IO.Path.Combine(QuoteHost.Documents, "Products.xlsx")
            ' Only the second item stayed checked, so it fills the first product row under the
            ' opportunity's name.
            Assert.Equal({"Demo Corp renewal", listed(1)}, QuoteHost.Cells(doc).Take(2))
        Finally
            ' Given in the second argument, the added product is taken off again.
            opp.UpdateProducts(Nothing, {added})
            Fixture.App.ShowDetailView("Contact")
        End Try
    End Sub

    <Fact>
    Public Sub OnACompanyWithSeveralContactsTheContactIsChosenFromItsList()
        ' A company with several contacts, made current before its detail view is shown.
        Dim corp = Fixture.App.ActFramework.Companies.GetCompaniesByID(Nothing, {New Guid("d0000000-0000-4000-8000-000000000001")})(0)
        Fixture.App.ApplicationState.CurrentCompany = corp
        Fixture.App.ShowDetailView("Company")
        QuoteHost.Template("Company.xlsx", New Dictionary(Of String, String) From {{"A1", "[[C:Contact]] of [[Y:Company]]"}})
        Dim listed As New List(Of String)
        QuoteHost.Merge("Company.xlsx", Nothing, False, False, New Dictionary(Of String, Action(Of Form)) From {{"frmRecords", Sub(f)
                                                                                                                          Dim list = Find(Of ListBox)(f, "lstRecords")
                                                                                                                          listed.AddRange(list.Items.Cast(Of Object)().Select(Function(o) list.GetItemText(o)))
                                                                                                                          list.SelectedIndex = 1
                                                                                                                          Find(Of Button)(f, "btnOK").PerformClick()
                                                                                                                      End Sub}})
        ' Sorted by name, each with its company in brackets; the second, picked above, is the one
        ' merged.
        Assert.Equal({"Allison Mikola [Demo Corp]", "Chris Huffman [Demo Corp]"}, listed)
        Assert.Equal({"Chris Huffman of Demo Corp"}, QuoteHost.Cells(IO.Path.Combine(QuoteHost.Documents, "Company.xlsx")))
    End Sub

    <Fact>
    Public Sub TheSyntaxEditorInsertsAFieldIntoTheNamingConvention()
        QuoteHost.Template("Syntax.xlsx", New Dictionary(Of String, String) From {{"A1", "x"}})
        Using f As New frmTemplateSettings(New IO.FileInfo(IO.Path.Combine(QuoteHost.Templates, "Syntax.xlsx")))
            f.Show()
            Find(Of TextBox)(f, "txtNamingConvention").Text = "[TemplateName]-"
            ' Answering returns the windows opened; the editor is the only one.
            Assert.Equal({"frmSyntaxEditor"}, Answering(Sub() Find(Of Button)(f, "btnEditor").PerformClick(), New Dictionary(Of String, Action(Of Form)) From {{"frmSyntaxEditor", Sub(e)
                                                                                                                                                                  Dim rtb = Find(Of RichTextBox)(e, "rtbSyntax")
                                                                                                                                                                  ' The caret at the end, so the field goes in after
                                                                                                                                                                  ' "[TemplateName]-".
                                                                                                                                                                  rtb.SelectionStart = rtb.TextLength
                                                                                                                                                                  Dim fields = Find(Of ComboBox)(e, "cboContactACTFields")
                                                                                                                                                                  ' Items are read late-bound by DisplayName;
                                                                                                                                                                  ' FindIndex gives -1 if none is named Contact.
                                                                                                                                                                  fields.SelectedIndex = fields.Items.Cast(Of Object)().ToList().FindIndex(Function(o) CStr(CObj(o).DisplayName) = "Contact")
                                                                                                                                                                  Find(Of Button)(e, "btnOK").PerformClick()
                                                                                                                                                              End Sub}}))
            Assert.Equal("[TemplateName]-[Contact.Contact]", Find(Of TextBox)(f, "txtNamingConvention").Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheAutonumberEditorAddsANumberAndRefusesATakenName()
        ' The editor is not public, so it is built by reflection with a single Nothing argument.
        Using f = CType(Activator.CreateInstance(GetType(FormMain).Assembly.GetType("Fenmelix.ExcelQuoteInvoiceMakerII.frmAutoNumbersEdit"), New Object() {Nothing}), Form)
            f.Show()
            Find(Of TextBox)(f, "txtName").Text = "Quotes"
            ' "Quotes" is the scheme the constructor wrote, so the name is refused.
            Assert.Equal({"This name is already taken!"}, QuoteHost.Messages(Sub() Find(Of Button)(f, "btnOK").PerformClick()))
            Find(Of TextBox)(f, "txtName").Text = "Invoices"
            Find(Of TextBox)(f, "txtSyntax").Text = "INV-[#]"
            Find(Of TextBox)(f, "txtNextNumber").Text = "7"
            Find(Of RadioButton)(f, "rbIncrementByStep").Checked = True
            Find(Of NumericUpDown)(f, "udIncrement").Value = 5
            Find(Of Button)(f, "btnOK").PerformClick()
        End Using
        Dim added = AutonumberManager.GetAutonumbers().Single(Function(a) a.Name = "Invoices")
        ' Increment is turned to a string so all three compare in one array.
        Assert.Equal({"INV-[#]", "7", "5"}, {added.Syntax, added.NextNumber, CStr(added.Increment)})
    End Sub

    <Fact>
    Public Sub TheFieldNamesAreExportedForTheAddInBySectionInOrder()
        QuoteHost.Call("Module1", "ExportFieldNamesToFile")
        ' TEMP_FOLDER_LOCATION ends in a separator, as QuoteHost sets it, so the file name is
        ' appended directly.
        Dim lines = IO.File.ReadAllLines(QuoteHost.Setting("TEMP_FOLDER_LOCATION") & "db_QIM.fld")
        ' Only the section headers, in the order written.
        Assert.Equal({"[ContactFields]", "[CompanyFields]", "[GroupFields]", "[OppFields]", "[ProductFields]"}, lines.Where(Function(l) l.StartsWith("[")))
        Assert.Contains("Contact=TBL_CONTACT.FULLNAME", lines)
    End Sub

    <Fact>
    Public Sub PlaceholdersAreReadByPrefixFieldAndRow()
        ' Prefix before the colon, field name before ".Row", row number after; P gives Product.
        Dim p As New Placeholder("[[P:Price.Row2]]")
        Assert.Equal({"P", "Price", "2", "Product"}, {p.Prefix, p.FieldDisplayName, CStr(p.RowNumber), p.Type.ToString()})
        p = New Placeholder("[[C:Name.With.Dots]]")
        ' Without a .RowN suffix the dots stay in the field name and the row is 0.
        Assert.Equal({"Name.With.Dots", "0", "Contact"}, {p.FieldDisplayName, CStr(p.RowNumber), p.Type.ToString()})
        ' No prefix and colon, so the type is Unknown.
        Assert.Equal(Placeholder.TypeOfPlaceholder.Unknown, New Placeholder("[[Plain]]").Type)
    End Sub
End Class
