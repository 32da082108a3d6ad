' 026 ExcelTemplates: its command (after its trial window) and main window, the workbook made from a
' template through Excel (the stand-in of its automation objects records the add-in's macro run), the
' quote from an opportunity's products, the return from Excel, its menus and their rules.
Imports Microsoft.Win32
Imports H = ExcelTemplates.Tests.ExcelTemplatesHost

''' <summary>
''' In the "ExcelTemplates" collection, so every test shares one host, one add-on folder and one
''' work folder, and xUnit runs them one at a time; tests that change the contact, an opportunity or
''' a registry value put it back in Finally.
''' </summary>
<Collection("ExcelTemplates")>
Public Class ExcelTemplatesTests
    Private ReadOnly F As ExcelTemplatesHost

    Public Sub New(ByVal fixture As ExcelTemplatesHost)
        F = fixture
        ' Runs before each test: Preferences restores the default template and document folders
        ' and the "[TemplateName]" convention a test may have changed, and clearing Runs lets each
        ' test assert only on the macro runs it caused.
        H.Preferences()
        Excel.Application.Runs.Clear()
    End Sub

    ''' <summary>
    ''' The add-on writes data.fld, db.fld and the workbook it hands to Excel in the user's temp
    ''' folder; this builds the expected paths there.
    ''' </summary>
    Private Shared Function Temp(ByVal name As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), name)
    End Function

    ''' <summary>
    ''' Full path of the shipped add-in; each recorded run reads
    ''' "Addin_Excel_Templates.xla!AddIn_Start() on ", then this path, ";" and the document.
    ''' </summary>
    Private Shared ReadOnly AddIn As String = IO.Path.GetFullPath(IO.Path.Combine(H.AppFolder.Replace("\", "/"), "Addin_Excel_Templates.xla"))

    ''' <summary>Runs a template from the main window (OK) with the document opened in Excel.</summary>
    Private Shared Sub Generate(ByVal m As Form, ByVal template As String)
        Dialogs.Find(Of TextBox)(m, "txtTemplate").Text = template
        ' rbOpen makes OK open the document in Excel, which is what records a run; with
        ' rbDoNotOpen a checkbox must be ticked instead.
        Dialogs.Find(Of RadioButton)(m, "rbOpen").Checked = True
        Dialogs.Find(Of Button)(m, "btnOK").PerformClick()
    End Sub

    <Fact>
    Public Sub CommandMakesWorkbookFromTemplateWithContactFieldsAndRunsTheAddInOnIt()
        ' An empty Letter.XLS already in the document folder takes the template's own name, so the
        ' add-in is told to save as Letter1, while the workbook in the temp folder is still
        ' Letter.XLS.
        IO.File.WriteAllText(IO.Path.Combine(H.Documents, "Letter.XLS"), "")
        ' Company occurs twice but is written once to data.fld, and data.fld lists Company before
        ' Contact although the template names Contact first.
        Dim template = H.Template("Letter", "Dear [[C:Contact]] of [[C:Company]]", "[[C:Company]]")
        F.Main(Sub(m) Generate(m, template))
        ' The command is also placed on the contact detail toolbar.
        Assert.NotNull(F.App.Explorer.CommandBarCollection("Contact Detail Toolbar").ControlCollection(Dialogs.CommandUrn(F.App, "Excel Templates")))
        Assert.Equal({"Addin_Excel_Templates.xla!AddIn_Start() on " & AddIn & ";" & Temp("Letter.XLS")}, Excel.Application.Runs)
        Dim data = IO.File.ReadAllLines(Temp("data.fld"))
        ' Lines are trimmed of U+FEFF so a byte order mark on the first line doesn't fail the
        ' match; with no scheme chosen the AutoNumber section still holds 1.
        Assert.Equal({"[Contact]", "Company=Demo Corp", "Contact=Chris Huffman", "[AutoNumber]", "AutoNumber=1"}, data.Select(Function(l) l.Trim(ChrW(&HFEFF))))
        ' db.fld maps each field name to its table column.
        Assert.Contains("Company=TBL_CONTACT.COMPANYNAME", IO.File.ReadAllLines(Temp("db.fld")))
        ' The add-in saves the document under a free name of the document folder.
        Assert.Equal("Letter1", H.ExcelSetting("NameToSave"))
        ' DataFile tells the add-in where data.fld is.
        Assert.Equal(Temp("data.fld"), H.ExcelSetting("DataFile"))
    End Sub

    <Fact>
    Public Sub TemplateWithoutExtensionIsCopiedUnderTheExcelExtensionAndRun()
        Dim template = H.Template("Bare", "[[C:Company]]")
        ' ChangeExtension with Nothing strips ".XBT", leaving a file named Bare with no extension.
        Dim bare = IO.Path.ChangeExtension(template, Nothing)
        IO.File.Move(template, bare)
        F.Main(Sub(m) Generate(m, bare))
        ' The workbook gets only the Excel extension: the expected name holds nothing before
        ' ".XLS".
        Assert.Equal({"Addin_Excel_Templates.xla!AddIn_Start() on " & AddIn & ";" & Temp(".XLS")}, Excel.Application.Runs)
    End Sub

    <Fact>
    Public Sub QuoteWritesTheChosenOpportunitysProductsAndNamesTheCopyByConventionAndAutoNumber()
        ' Next=007 fills the [#] of Q-[#], so the number is Q-007 and Next is saved back as 008,
        ' keeping its three digits.
        IO.File.WriteAllLines(IO.Path.Combine(H.Templates, "Autonumbers.ini"), {"[Quote]", "Syntax=Q-[#]", "Next=007"})
        ' Each part of the convention is replaced and the spaces kept: [AutoNumber] gives Q-007,
        ' Left(...;4) the company's first four letters, Initials the contact's initials and the
        ' opportunity's total 12000, as the workbook name in the last assertion shows.
        H.Preferences("[AutoNumber] Left([TBL_CONTACT.COMPANYNAME];4) Initials([TBL_CONTACT.FULLNAME]) [TBL_OPPORTUNITY.TOTALEXTENDEDAMT]")
        ' P: fields with .Row are filled per chosen product; the first goes under [Product1],
        ' keyed by the upper-cased column name.
        Dim template = H.Template("Quote", "[[C:Company]]", "[[P:ProductName.Row]]", "[[P:Quantity.Row]]")
        Dim listed As New List(Of String)
        ' qim:=True checks rbQIM in the trial window; the quote tests need it, since without it
        ' product fields are only warned about, as
        ' ExcelTemplatesEditionSaysProductFieldsAreNotFilledAndGoesOn shows.
        F.Main(Sub(m)
                   Dialogs.Find(Of ComboBox)(m, "cboAutoNumber").SelectedItem = "Quote"
                   ' As the calls here use it, Dialogs.Run takes the window's name, what to do on
                   ' it and the action that opens it; here OK in Generate opens frmSales for this
                   ' template's product fields.
                   Dialogs.Run("frmSales", Sub(s)
                                               Dim list = Dialogs.Find(Of ListView)(s, "lvwSales")
                                               ' SubItems(1) is the opportunity's name; with the
                                               ' window's default filters only one opportunity is
                                               ' listed.
                                               listed.AddRange(list.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text))
                                               list.Items(0).Selected = True
                                               Dialogs.Find(Of Button)(s, "btnOK").PerformClick()
                                           End Sub, Sub() Generate(m, template))
               End Sub, qim:=True)
        Assert.Equal({"Demo Corp renewal"}, listed)
        ' Only the end of data.fld is checked; the contact section comes before it.
        Assert.EndsWith("|[AutoNumber]|AutoNumber=Q-007|[Product1]|PRODUCTNAME=Support plan|QUANTITY=1", String.Join("|", IO.File.ReadAllLines(Temp("data.fld"))))
        ' Generating took the number, so the scheme's Next was advanced.
        Assert.Equal("Next=008", IO.File.ReadAllLines(IO.Path.Combine(H.Templates, "Autonumbers.ini")).Single(Function(l) l.StartsWith("Next")))
        Assert.Equal({"Addin_Excel_Templates.xla!AddIn_Start() on " & AddIn & ";" & Temp("Q-007 Demo CH 12000.XLS")}, Excel.Application.Runs)
    End Sub

    <Fact>
    Public Sub ExcelReturnWritesTypedValuesIntoTheContactAndRecordsHistoryWithTheDocument()
        Dim chris = F.App.ApplicationState.CurrentContact
        ' AGE takes a number; the 41.7 written below is stored as 42, so the value is rounded
        ' rather than cut off.
        Dim age = F.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.AGE")
        Dim before = age.GetValue(chris)
        Try
            ' Return.fld, in the add-on folder, holds one section per field, named after the
            ' field, with its Value.
            IO.File.WriteAllLines(IO.Path.Combine(H.AppFolder.Replace("\", "/"), "Return.fld"), {"[Age]", "Value=41.7"})
            ' The signal waits in the registry until the add-on's timer reads it, so WaitFor pumps
            ' messages until AGE changes or 15 s pass.
            H.Signal("ReturningValues")
            H.WaitFor(Function() Equals(age.GetValue(chris), 42D))
        Finally
            ' Every test shares this contact, so its age is put back even if the wait fails.
            age.SetValue(chris, before)
        End Try
        Dim document = Temp("Returned quote.xls")
        IO.File.WriteAllText(document, "quote")
        ' The signal's parts are split on ^: the third becomes the history's Regarding and the
        ' fourth is the document attached to it.
        H.Signal("True^True^Quote sent^" & document)
        ' A function rather than a list, so each poll of WaitFor queries the histories afresh.
        Dim histories = Function() F.App.ActFramework.Histories.GetHistories(Nothing, chris, Nothing, True).Cast(Of Act.Framework.Histories.History)()
        H.WaitFor(Function() histories().Any(Function(x) x.Regarding = "Quote sent"))
        Dim found = histories().Single(Function(x) x.Regarding = "Quote sent")
        ' The attachment's file holds the document's text.
        Assert.Equal("quote", IO.File.ReadAllText(found.Attachment.FileName))
    End Sub

    <Fact>
    Public Sub UnattendedSignalMakesTheWorkbookWithoutMainWindowOnItsOptions()
        Dim template = H.Template("My Letter", "[[C:Company]]")
        ' No Main here: only the trial window is answered, with its default choice, and the signal
        ' alone makes the workbook.
        Dialogs.Run("FormTrial", Sub(t) Dialogs.Find(Of Button)(t, "btnTry").PerformClick(),
                    Sub()
                        ' The template path follows "Unattended^/" with its spaces sent as ?,
                        ' which the add-on turns back, as the expected "My Letter.XLS" shows.
                        H.Signal("Unattended^/" & template.Replace(" ", "?") & "\/NOATTACH")
                        ' The signal is read on a timer, so the test waits for the run.
                        H.WaitFor(Function() Excel.Application.Runs.Count > 0)
                    End Sub)
        Assert.Equal({"Addin_Excel_Templates.xla!AddIn_Start() on " & AddIn & ";" & Temp("My Letter.XLS")}, Excel.Application.Runs)
        ' /NOATTACH turns AutoAttach off while data transfer and closing Excel stay on.
        Assert.Equal({"False", "True", "True"}, {H.ExcelSetting("AutoAttach"), H.ExcelSetting("AutoTransferData"), H.ExcelSetting("AutoCloseExcel")})
        Assert.False(Application.OpenForms.Cast(Of Form)().Any(Function(x) x.GetType().Name = "FormMain" AndAlso x.Visible))
    End Sub

    <Fact>
    Public Sub NewTemplateOpensACopyOfTheMasterTemplateInExcelForEditing()
        ' mnuNew runs the add-in on Document.XBT in the temp folder, a copy of the master
        ' template, and EditTemplate True has it opened for editing rather than filled.
        F.Main(Sub(m) H.Menu(m, "mnuNew"))
        Assert.Equal({"Addin_Excel_Templates.xla!AddIn_Start() on " & AddIn & ";" & Temp("Document.XBT")}, Excel.Application.Runs)
        Assert.Equal("True", H.ExcelSetting("EditTemplate"))
    End Sub

    <Fact>
    Public Sub AutoNumbersListSavesSchemeThatTheMainWindowOffers()
        ' Without the file the list starts with no scheme, so Invoice is the only one offered.
        IO.File.Delete(IO.Path.Combine(H.Templates, "Autonumbers.ini"))
        Dim offered As New List(Of String)
        F.Main(Sub(m)
                   Dialogs.Run("frmAutoNumbersList", Sub(l)
                                                         Dialogs.Find(Of TextBox)(l, "txtName").Text = "Invoice"
                                                         Dialogs.Find(Of TextBox)(l, "txtSyntax").Text = "INV-[#]"
                                                         ' Kept as text: the main window shows 0100 with its
                                                         ' leading zero.
                                                         Dialogs.Find(Of TextBox)(l, "txtNext").Text = "0100"
                                                         Dialogs.Find(Of Button)(l, "btnSave").PerformClick()
                                                     End Sub, Sub() H.Menu(m, "mnuAutoNumbers"))
                   ' Read after frmAutoNumbersList closes, when the main window has reloaded its
                   ' schemes and shows the chosen scheme's next number.
                   offered.AddRange(Dialogs.Find(Of ComboBox)(m, "cboAutoNumber").Items.Cast(Of String)())
                   offered.Add(Dialogs.Find(Of TextBox)(m, "txtReplacementNumber").Text)
               End Sub, qim:=True)
        Assert.Equal({"Invoice", "0100"}, offered)
    End Sub

    <Fact>
    Public Sub WithoutPreferencesTheAutoNumbersAreKeptInTheTemplatesFolderItShips()
        ' Without DefaultTemplateLocation the add-on keeps Autonumbers.ini in the Templates folder
        ' it ships.
        Registry.CurrentUser.CreateSubKey(H.AppKey & "\Preferences").DeleteValue("DefaultTemplateLocation", False)
        Dim shipped = IO.Path.Combine(H.AppFolder.Replace("\", "/"), "Templates", "Autonumbers.ini")
        Try
            F.Main(Sub(m) Dialogs.Run("frmAutoNumbersList", Sub(l)
                                                                 Dialogs.Find(Of TextBox)(l, "txtName").Text = "Receipt"
                                                                 Dialogs.Find(Of Button)(l, "btnSave").PerformClick()
                                                             End Sub, Sub() H.Menu(m, "mnuAutoNumbers")), qim:=True)
            Assert.Contains("[Receipt]", IO.File.ReadAllLines(shipped))
        Finally
            ' Written empty, not deleted, so the shipped file stays for later tests but holds no
            ' schemes.
            IO.File.WriteAllText(shipped, "")
        End Try
    End Sub

    <Fact>
    Public Sub PreferencesKeepFoldersAndTheConventionWrittenInItsEditor()
        ' FullName gives the absolute path, which must come back unchanged from both registry
        ' keys.
        Dim elsewhere = IO.Directory.CreateDirectory(IO.Path.Combine(H.Work, "Other documents")).FullName
        F.Main(Sub(m) Dialogs.Run("frmPreferences", Sub(p)
                                                        Dialogs.Find(Of TextBox)(p, "txtDefaultDocumentLocation").Text = elsewhere
                                                        Dialogs.Run("frmEditor", Sub(e)
                                                                                     Dialogs.Find(Of RichTextBox)(e, "rtbSyntax").Text = "[Year]-Left([TemplateName];3)"
                                                                                     ' Closing the editor raises a question; Yes keeps
                                                                                     ' the new syntax, as the saved NamingConvention
                                                                                     ' shows.
                                                                                     Dialogs.Run("MessageBoxForm", Sub(b) b.Controls.OfType(Of Button)().Single(Function(x) x.Text.Replace("&", "") = "Yes").PerformClick(), Sub() e.Close())
                                                                                 End Sub, Sub() Dialogs.Find(Of Button)(p, "btnEditor").PerformClick())
                                                        Dialogs.Find(Of Button)(p, "btnOK").PerformClick()
                                                    End Sub, Sub() H.Menu(m, "mnuPreferences")))
        Using k = Registry.CurrentUser.OpenSubKey(H.AppKey & "\Preferences")
            ' OK in frmPreferences saves the document folder and the convention under the add-on's
            ' Preferences key.
            Assert.Equal({elsewhere, "[Year]-Left([TemplateName];3)"}, {k.GetValue("DefaultDocumentLocation"), k.GetValue("NamingConvention")})
        End Using
        ' The document folder is also written under the key the Excel add-in reads.
        Assert.Equal(elsewhere, H.ExcelSetting("DefaultDocumentLocation"))
    End Sub

    <Fact>
    Public Sub CheckForUpdateAsksTheUpdatePageOnThisMachine()
        Dim said As String = Nothing
        Using server = ExpoServices.ExpoServer.Start()
            ' The local update server publishes version 9.0.0, newer than the add-on, so mnuUpdate
            ' says in a message box that a newer version exists.
            server.Published("929") = {"9.0.0", "http://localhost/download"}
            F.Main(Sub(m) Dialogs.Run("MessageBoxForm", Sub(b) said = H.Message(b), Sub() H.Menu(m, "mnuUpdate")))
        End Using
        Assert.StartsWith("There is a newer version of Excel Templates available", said)
    End Sub

    <Fact>
    Public Sub AboutRefusesATypedRegistrationCode()
        Dim said As String = Nothing
        F.Main(Sub(m) Dialogs.Run("MessageBoxForm", Sub(b) said = H.Message(b),
                                  Sub() Dialogs.Run("FormAboutReg", Sub(a)
                                                                       ' A 13-digit code is refused with a message, and
                                                                       ' nothing is written under Registration.
                                                                       Dialogs.Find(Of TextBox)(a, "txtCode").Text = "1234567890123"
                                                                       Dialogs.Find(Of Button)(a, "btnOK").PerformClick()
                                                                   End Sub, Sub() H.Menu(m, "mnuAbout"))))
        Assert.Equal("Sorry. This is not a valid registration code!", said)
        Using k = Registry.CurrentUser.CreateSubKey(H.AppKey & "\Registration")
            Assert.Empty(k.GetValueNames())
        End Using
    End Sub

    <Fact>
    Public Sub EditTemplateOpensTheChosenTemplateItselfForEditing()
        Dim template = H.Template("Invoice", "[[C:Company]]")
        ' ChooseFile answers the file dialog mnuEdit opens with the template's path; the run and
        ' TemplateName then name the template itself, not a temp copy.
        F.Main(Sub(m) Dialogs.ChooseFile(template, Sub() H.Menu(m, "mnuEdit")))
        Assert.Equal({"Addin_Excel_Templates.xla!AddIn_Start() on " & AddIn & ";" & template}, Excel.Application.Runs)
        Assert.Equal({"True", template}, {H.ExcelSetting("EditTemplate"), H.ExcelSetting("TemplateName")})
    End Sub

    <Fact>
    Public Sub MainWindowStopsWhenNothingIsToBeDoneOrTheTemplateIsMissing()
        Dim said As New List(Of String)
        F.Main(Sub(m)
                   ' With rbDoNotOpen and both checkboxes off, OK stops with the first message.
                   Dialogs.Find(Of RadioButton)(m, "rbDoNotOpen").Checked = True
                   Dialogs.Find(Of CheckBox)(m, "chkAttach").Checked = False
                   Dialogs.Find(Of CheckBox)(m, "chkBi").Checked = False
                   Dialogs.Run("MessageBoxForm", Sub(b) said.Add(H.Message(b)), Sub() Dialogs.Find(Of Button)(m, "btnOK").PerformClick())
                   ' Opening in Excel with a template that doesn't exist then gives the second
                   ' message; neither attempt runs the add-in.
                   Dialogs.Find(Of RadioButton)(m, "rbOpen").Checked = True
                   Dialogs.Find(Of TextBox)(m, "txtTemplate").Text = IO.Path.Combine(H.Templates, "None.XBT")
                   Dialogs.Run("MessageBoxForm", Sub(b) said.Add(H.Message(b)), Sub() Dialogs.Find(Of Button)(m, "btnOK").PerformClick())
               End Sub)
        Assert.Equal({"Since you chose not to open the document in Excel, you need to check at least one of the checkboxes.", "Cannot locate the specified template!"}, said)
        Assert.Empty(Excel.Application.Runs)
    End Sub

    <Fact>
    Public Sub ReturnedValueTheFieldRefusesIsReportedAndTheOthersAreStillWritten()
        Dim chris = F.App.ApplicationState.CurrentContact
        Dim age = F.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.AGE")
        Dim before = age.GetValue(chris)
        Dim said As String = Nothing
        Try
            ' [Customer] holds a value its field refuses and [Age] a valid one: the refusal is
            ' reported in a message box while the wait shows AGE still written.
            IO.File.WriteAllLines(IO.Path.Combine(H.AppFolder.Replace("\", "/"), "Return.fld"), {"[Customer]", "Value=maybe", "[Age]", "Value=7"})
            ' The wait runs inside Run's opening action so the message box raised meanwhile gets
            ' answered.
            Dialogs.Run("MessageBoxForm", Sub(b) said = H.Message(b), Sub()
                                                                         H.Signal("ReturningValues")
                                                                         H.WaitFor(Function() Equals(age.GetValue(chris), 7D))
                                                                     End Sub)
        Finally
            age.SetValue(chris, before)
        End Try
        Assert.StartsWith("Unable to write the value 'maybe' to field ", said)
    End Sub

    <Fact>
    Public Sub LibraryPreferenceRecordsTheLetterAndTheDocumentApart()
        Using k = Registry.CurrentUser.CreateSubKey(H.AppKey & "\Preferences")
            ' AttachToTab 1 splits the record: the "Library letter" history gets no attachment,
            ' and another history holds the document.
            k.SetValue("AttachToTab", "1")
        End Using
        Dim chris = F.App.ApplicationState.CurrentContact
        Dim document = Temp("Library quote.xls")
        IO.File.WriteAllText(document, "library")
        Try
            H.Signal("True^True^Library letter^" & document)
            Dim histories = Function() F.App.ActFramework.Histories.GetHistories(Nothing, chris, Nothing, True).Cast(Of Act.Framework.Histories.History)()
            ' Waits for any history whose attachment reads "library", since that history is not
            ' the letter.
            H.WaitFor(Function() histories().Any(Function(x) x.Attachment IsNot Nothing AndAlso IO.File.Exists(x.Attachment.FileName) AndAlso IO.File.ReadAllText(x.Attachment.FileName) = "library"))
            Dim letter = histories().Single(Function(x) x.Regarding = "Library letter")
            Assert.Null(letter.Attachment)
        Finally
            Using k = Registry.CurrentUser.CreateSubKey(H.AppKey & "\Preferences")
                k.DeleteValue("AttachToTab")
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub TrialOverLeavesOnlyRegisterAndCancelAndOpensNoMainWindow()
        ' A trial begun 30 days ago is over: Try is disabled and the label reads "0 day
        ' remaining"; TrialUsed(Nothing) clears it for later tests.
        H.TrialUsed(30)
        Dim shown As New List(Of Object)
        Try
            Dialogs.Run("FormTrial", Sub(t)
                                         shown.Add(Dialogs.Find(Of Button)(t, "btnTry").Enabled)
                                         shown.Add(Dialogs.Find(Of Label)(t, "lblRemaining").Text)
                                         ' Cancel opens no main window.
                                         Dialogs.Find(Of Button)(t, "btnCancel").PerformClick()
                                     End Sub, Sub() F.App.RunCommand(Dialogs.CommandUrn(F.App, "Excel Templates")))
        Finally
            H.TrialUsed(Nothing)
        End Try
        ' CObj(False) makes the expected array one of Object, to compare with shown.
        Assert.Equal({CObj(False), "0 day remaining"}, shown)
        Assert.False(Application.OpenForms.Cast(Of Form)().Any(Function(x) x.GetType().Name = "FormMain"))
    End Sub

    <Fact>
    Public Sub QuoteOfSeveralProductsTakesThoseChosenInTheProductList()
        Dim opp = F.App.ActFramework.Opportunities.GetOpportunities(Nothing).Cast(Of Act.Framework.Opportunities.Opportunity)().Single(Function(o) o.Name = "Demo Corp renewal")
        ' A second product line beside the opportunity's Support plan; UpdateProducts adds its
        ' first array and removes its second, as the Finally shows.
        Dim line = F.App.ActFramework.Products.OpportunityProductManager.CreateCustomEntity()
        line.Name = "Training day" : line.Quantity = 2 : line.Price = 900
        opp.UpdateProducts({line}, Nothing)
        Dim listed As New List(Of String)
        Try
            Dim template = H.Template("Order", "[[P:ProductName.Row]]")
            ' With two products, OK in frmSales is followed by a question; Yes opens frmProducts,
            ' where only Training day is selected.
            F.Main(Sub(m) Dialogs.Run("frmProducts", Sub(p)
                                                         For Each i As ListViewItem In Dialogs.Find(Of ListView)(p, "lvwProducts").Items
                                                             listed.Add(i.SubItems(1).Text)
                                                             i.Selected = i.SubItems(1).Text = "Training day"
                                                         Next
                                                         Dialogs.Find(Of Button)(p, "btnOK").PerformClick()
                                                     End Sub,
                                      Sub() Dialogs.Run("MessageBoxForm", Sub(b) b.Controls.OfType(Of Button)().Single(Function(x) x.Text.Replace("&", "") = "Yes").PerformClick(),
                                                        Sub() Dialogs.Run("frmSales", Sub(s) Dialogs.Find(Of Button)(s, "btnOK").PerformClick(), Sub() Generate(m, template)))), qim:=True)
        Finally
            opp.UpdateProducts(Nothing, {line})
        End Try
        Assert.Equal({"Support plan", "Training day"}, listed)
        ' Only the selected line is written, as Product1.
        Assert.EndsWith("|[Product1]|PRODUCTNAME=Training day", String.Join("|", IO.File.ReadAllLines(Temp("data.fld"))))
    End Sub

    <Fact>
    Public Sub AttachRunHandsTheDocumentToTheAddInAndWaitsHidden()
        Dim template = H.Template("Receipt", "[[C:Company]]")
        Dim hidden As Boolean
        F.Main(Sub(m)
                   Dialogs.Find(Of TextBox)(m, "txtTemplate").Text = template
                   Dialogs.Find(Of RadioButton)(m, "rbDoNotOpen").Checked = True
                   Dialogs.Find(Of CheckBox)(m, "chkAttach").Checked = True
                   Dialogs.Find(Of CheckBox)(m, "chkBi").Checked = False
                   ' With rbDoNotOpen and only chkAttach ticked, OK still runs the add-in but
                   ' hides the main window instead of closing it, so the test closes it.
                   Dialogs.Find(Of Button)(m, "btnOK").PerformClick()
                   hidden = Not m.Visible
                   m.Close()
               End Sub)
        Assert.True(hidden)
        Assert.Equal({"Addin_Excel_Templates.xla!AddIn_Start() on " & AddIn & ";" & Temp("Receipt.XLS")}, Excel.Application.Runs)
        ' AutoAttach follows chkAttach and AutoTransferData follows chkBi.
        Assert.Equal({"True", "False"}, {H.ExcelSetting("AutoAttach"), H.ExcelSetting("AutoTransferData")})
        Using k = Registry.CurrentUser.OpenSubKey(H.AppKey & "\Application")
            ' The window's choices are saved as "0" or "1" strings under Application.
            Assert.Equal({"0", "1", "0"}, {k.GetValue("rbOpen"), k.GetValue("chkAttach"), k.GetValue("chkBi")})
        End Using
    End Sub

    <Fact>
    Public Sub QuoteListsOnlyTheOpportunitiesClosingInTheChosenDateRange()
        Dim counts As New List(Of Integer)
        Dim template = H.Template("Estimate", "[[P:ProductName.Row]]")
        F.Main(Sub(m) Dialogs.Run("frmSales", Sub(s)
                                                  Dim list = Dialogs.Find(Of ListView)(s, "lvwSales")
                                                  counts.Add(list.Items.Count)
                                                  ' Choosing entry 15 of cboDates opens frmCalendar,
                                                  ' where a range is typed; the one listed opportunity
                                                  ' doesn't close within it, so the list goes from 1
                                                  ' item to 0.
                                                  Dialogs.Run("frmCalendar", Sub(c)
                                                                                 Dialogs.Find(Of TextBox)(c, "txtFrom").Text = New Date(2027, 2, 1).ToShortDateString()
                                                                                 Dialogs.Find(Of TextBox)(c, "txtTo").Text = New Date(2027, 12, 31).ToShortDateString()
                                                                                 Dialogs.Find(Of Button)(c, "btnOK").PerformClick()
                                                                             End Sub, Sub() Dialogs.Find(Of ComboBox)(s, "cboDates").SelectedIndex = 15)
                                                  counts.Add(list.Items.Count)
                                                  ' Cancelling frmSales ends the quote without a run.
                                                  Dialogs.Find(Of Button)(s, "btnCancel").PerformClick()
                                              End Sub, Sub() Generate(m, template)), qim:=True)
        Assert.Equal({1, 0}, counts)
        Assert.Empty(Excel.Application.Runs)
    End Sub

    <Fact>
    Public Sub ExcelTemplatesEditionSaysProductFieldsAreNotFilledAndGoesOn()
        Dim said As String = Nothing
        Dim template = H.Template("Prices", "[[C:Company]]", "[[P:Price.Row]]")
        ' Without qim the product fields get a warning, yet the workbook is made and data.fld
        ' holds no product section.
        F.Main(Sub(m) Dialogs.Run("MessageBoxForm", Sub(b) said = H.Message(b), Sub() Generate(m, template)))
        Assert.StartsWith("This template contains references to product fields but you are using Excel Templates without the Quote/Invoice Maker features.", said)
        Assert.Equal({"Addin_Excel_Templates.xla!AddIn_Start() on " & AddIn & ";" & Temp("Prices.XLS")}, Excel.Application.Runs)
        Assert.DoesNotContain("[Product1]", IO.File.ReadAllLines(Temp("data.fld")))
    End Sub

    <Fact>
    Public Sub UsersManualMissingIsSaid()
        Dim said As String = Nothing
        ' mnuOnlineHelp reports in a message box that the manual can't be opened.
        F.Main(Sub(m) Dialogs.Run("MessageBoxForm", Sub(b) said = H.Message(b), Sub() H.Menu(m, "mnuOnlineHelp")))
        Assert.Equal("Either you don't have Acrobat Reader installed on your machine or thee User's manual is missing.", said)
    End Sub

    <Fact>
    Public Sub CharactersAFileNameCantHoldAreReplacedAsThePreferencesSay()
        ' The colon and the question mark can't be in a file name and Replace is "_", so "Memo:
        ' <company>?" becomes "Memo_ <company>_.XLS".
        H.Preferences("[TemplateName]: [TBL_CONTACT.COMPANYNAME]?")
        Using k = Registry.CurrentUser.CreateSubKey(H.AppKey & "\Preferences")
            k.SetValue("Replace", "_")
        End Using
        Dim template = H.Template("Memo", "[[C:Company]]")
        Try
            F.Main(Sub(m) Generate(m, template))
        Finally
            Using k = Registry.CurrentUser.CreateSubKey(H.AppKey & "\Preferences")
                ' Removed so later tests run without it.
                k.DeleteValue("Replace")
            End Using
        End Try
        Assert.Equal({"Addin_Excel_Templates.xla!AddIn_Start() on " & AddIn & ";" & Temp("Memo_ Demo Corp_.XLS")}, Excel.Application.Runs)
    End Sub

    <Fact>
    Public Sub QuoteOfAnOpportunityWithoutProductsOrCloseDateIsMadeUnderDayFirstDates()
        Dim opps = F.App.ActFramework.Opportunities.GetOpportunities(Nothing).Cast(Of Act.Framework.Opportunities.Opportunity)()
        Dim opp = opps.Single(Function(o) o.Name = "Demo Corp renewal")
        Dim line = opp.Products(0)
        ' Handing the renewal's only product to the other opportunity leaves the renewal, the one
        ' frmSales lists, without products until the Finally gives it back.
        opps.Single(Function(o) o.Name = "Key account expansion").UpdateProducts({line}, Nothing)
        ' The opportunity has no close date, so that part is empty and the name is just Offer.
        H.Preferences("[TBL_OPPORTUNITY.ACTUALCLOSEDATE][TemplateName]")
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' en-GB puts the day first; the thread's culture is put back in Finally because every test
        ' runs on this thread.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            Dim template = H.Template("Offer", "[[C:Company]]", "[[P:ProductName.Row]]")
            F.Main(Sub(m) Dialogs.Run("frmSales", Sub(s) Dialogs.Find(Of Button)(s, "btnOK").PerformClick(), Sub() Generate(m, template)), qim:=True)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
            opp.UpdateProducts({line}, Nothing)
        End Try
        Assert.Equal({"Addin_Excel_Templates.xla!AddIn_Start() on " & AddIn & ";" & Temp("Offer.XLS")}, Excel.Application.Runs)
        Assert.DoesNotContain("[Product1]", IO.File.ReadAllLines(Temp("data.fld")))
    End Sub

    <Fact>
    Public Sub ProductListKeepsTheOpportunitysOrderAndOKWantsAProductChosen()
        Dim opp = F.App.ActFramework.Opportunities.GetOpportunities(Nothing).Cast(Of Act.Framework.Opportunities.Opportunity)().Single(Function(o) o.Name = "Demo Corp renewal")
        Dim lines = Enumerable.Range(1, 10).Select(Function(n)
                                                       Dim l = F.App.ActFramework.Products.OpportunityProductManager.CreateCustomEntity()
                                                       l.Name = "Line " & n : l.Quantity = 1
                                                       Return l
                                                   End Function).ToArray()
        opp.UpdateProducts(lines, Nothing)
        Dim listed As New List(Of String)
        Try
            Dim template = H.Template("Order list", "[[P:ProductName.Row]]")
            F.Main(Sub(m) Dialogs.Run("frmProducts", Sub(p)
                                                         For Each i As ListViewItem In Dialogs.Find(Of ListView)(p, "lvwProducts").Items
                                                             listed.Add(i.SubItems(1).Text)
                                                             ' No product is selected, so OK is refused with a
                                                             ' warning.
                                                             i.Selected = False
                                                         Next
                                                         ' Its warning is closed by the runner that answered the question before it.
                                                         Dialogs.Find(Of Button)(p, "btnOK").PerformClick()
                                                     End Sub,
                                      Sub() Dialogs.Run("MessageBoxForm", Sub(b) b.Controls.OfType(Of Button)().Single(Function(x) x.Text.Replace("&", "") = "Yes").PerformClick(),
                                                        Sub() Dialogs.Run("frmSales", Sub(s) Dialogs.Find(Of Button)(s, "btnOK").PerformClick(), Sub() Generate(m, template)))), qim:=True)
        Finally
            opp.UpdateProducts(Nothing, lines)
        End Try
        Assert.Equal({"Support plan"}.Concat(Enumerable.Range(1, 10).Select(Function(n) "Line " & n)), listed)
        ' OK without a product leaves the picker open, and closing it then cancels the quote.
        Assert.Empty(Excel.Application.Runs)
    End Sub

    <Fact>
    Public Sub QuoteWindowKeepsItsStatusChoiceAndAllUsersAfterSomeWerePicked()
        Dim template = H.Template("Filters", "[[P:ProductName.Row]]")
        Dim all As Boolean
        Try
            F.Main(Sub(m) Dialogs.Run("frmSales", Sub(s)
                                                      ' chkOpen is cleared, and All users is chosen after
                                                      ' one user was picked: rbAll stays checked, and OK
                                                      ' saves Open as 0 and Users as All_Users under
                                                      ' Application.
                                                      Dialogs.Find(Of CheckBox)(s, "chkOpen").Checked = False
                                                      Dialogs.Run("frmUserSelection", Sub(u)
                                                                                          Dialogs.Find(Of ListBox)(u, "LbACTUsers1").SetSelected(0, True)
                                                                                          Dialogs.Find(Of RadioButton)(u, "rbAll").PerformClick()
                                                                                          all = Dialogs.Find(Of RadioButton)(u, "rbAll").Checked
                                                                                          Dialogs.Find(Of Button)(u, "btnOK").PerformClick()
                                                                                      End Sub, Sub() Dialogs.Find(Of Button)(s, "btnUsers").PerformClick())
                                                      ' The message box raised after OK is closed without
                                                      ' an answer.
                                                      Dialogs.Run("MessageBoxForm", Sub(b) b.Close(), Sub() Dialogs.Find(Of Button)(s, "btnOK").PerformClick())
                                                  End Sub, Sub() Generate(m, template)), qim:=True)
            Assert.True(all)
            Using k = Registry.CurrentUser.OpenSubKey(H.AppKey & "\Application")
                ' CObj(0) because Open is stored as a number, while Users is text.
                Assert.Equal({CObj(0), "All_Users"}, {k.GetValue("Open"), k.GetValue("Users")})
            End Using
        Finally
            Using k = Registry.CurrentUser.CreateSubKey(H.AppKey & "\Application")
                ' Both values are removed so later tests don't inherit them.
                k.DeleteValue("Open", False) : k.DeleteValue("Users", False)
            End Using
        End Try
    End Sub
End Class
