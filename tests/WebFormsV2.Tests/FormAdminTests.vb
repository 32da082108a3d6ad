' 013's form administration from its main window: a form of another database reassigned to this one
' (the multiple databases window), a V1 form converted into a V2 form, a form series added and
' edited, the GDPR declaration lifting the block, an imported result reset for import; then their
' rules: a new database refused once the account's quota is used, a converted form's name in use,
' a series needing two forms, a declaration outside the EU without its notices and contract, a
' session whose result was imported again in a later one.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

''' <summary>
''' Same xUnit collection as the other classes, so these tests don't run in parallel with them.
''' </summary>
<Collection("WebFormsV2")>
Public Class FormAdminTests
    Private ReadOnly Host As WebFormsV2Host

    Public Sub New(ByVal host As WebFormsV2Host)
        Me.Host = host
    End Sub

    ''' <summary>
    ''' The database name the add-on takes as its own; forms created here belong to it.
    ''' </summary>
    Private Shared ReadOnly Property Core As String
        Get
            Return CStr(WebFormsV2Host.Member("Plugin", "CoreDatabaseName"))
        End Get
    End Property

    Private Shared Sub Click(ByVal f As Form, ByVal button As String)
        WebFormsV2Host.Find(Of Button)(f, button).PerformClick()
    End Sub

    Private Shared Function Names(ByVal f As Form) As String()
        ' Reads each item's Name late-bound through CallByName, so the item's type needn't be
        ' referenced.
        Return WebFormsV2Host.Find(Of ComboBox)(f, "cboForms").Items.Cast(Of Object)().Select(Function(x) CStr(CallByName(x, "Name", CallType.Get))).ToArray()
    End Function

    Private Shared Sub Pick(ByVal f As Form, ByVal combo As String, ByVal name As String)
        Dim c = WebFormsV2Host.Find(Of ComboBox)(f, combo)
        ' String items are skipped because they have no Name to read. First throws when no item
        ' has the name, which fails the test.
        c.SelectedItem = c.Items.Cast(Of Object)().First(Function(x) TypeOf x IsNot String AndAlso CStr(CallByName(x, "Name", CallType.Get)) = name)
    End Sub

    Private Function Forms(ByVal user As CustomerUser, ParamArray names As String()) As AutoFormV2()
        ' One form per name, each with a last-name field, returned in the order of the names.
        Return names.Select(Function(n) Host.NewForm(user, n, {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})).ToArray()
    End Function

    ''' <summary>Runs the main window's menu item and waits until the main window has reloaded its forms.</summary>
    Private Function MainMenu(ByVal item As String, ByVal answers As Dictionary(Of String, Func(Of Form, Boolean)), Optional ByRef listed As String() = Nothing, Optional ByVal selectName As String = Nothing) As List(Of String)
        ' VB lambdas can't use ByRef parameters, so the names go into a local first and are copied
        ' to listed after Main returns.
        Dim found As String() = Nothing
        Dim opened = Host.Main(Sub(f)
                                   ' When a name is given it is selected first, so edit items act
                                   ' on that form or series.
                                   If selectName IsNot Nothing Then WebFormsV2Host.SelectForm(f, selectName)
                                   WebFormsV2Host.Menu(f, item)
                                   ' Waits for the reload before reading the list, so the names
                                   ' reflect the change the menu made.
                                   WebFormsV2Host.Reloaded(f)
                                   found = Names(f)
                               End Sub, answers)
        listed = found
        Return opened
    End Function

    <Fact>
    Public Sub MultipleDatabasesReassignsAFormToThisDatabase()
        Dim user = Host.Account()
        Dim form = Forms(user, "Branch V2").Single()
        ' Moves the form to the database "Branch" on the service so it no longer belongs to this
        ' one.
        form.DatabaseName = "Branch"
        Host.Client.UpdateFormV2(form)
        Dim databases As String() = Nothing, listed As String() = Nothing
        Dim opened = MainMenu("mnuMultipleDatabases", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmMultipleDatabases", Function(f)
                                         ' Only "Branch" is listed, since the one form sits there.
                                         databases = WebFormsV2Host.Find(Of ComboBox)(f, "cboDatabases").Items.Cast(Of String)().ToArray()
                                         WebFormsV2Host.Find(Of ListBox)(f, "lstForms").SelectedIndex = 0
                                         Click(f, "btnEdit")
                                         Return True
                                     End Function},
            {"frmChangeDatabaseName", Function(f)
                                          ' Choosing the core database moves the form back to this
                                          ' one.
                                          WebFormsV2Host.Find(Of ComboBox)(f, "cboDatabaseNames").SelectedItem = Core
                                          Click(f, "btnOK")
                                          Return True
                                      End Function}}, listed)
        ' A confirmation comes before the database dialog, then the multiple databases window,
        ' then the main window.
        Assert.Equal({"MessageBoxForm|Are you sure you want to change the database this form is associated with?", "frmChangeDatabaseName", "frmMultipleDatabases", "frmMain"}, opened)
        Assert.Equal({"Branch"}, databases)
        Assert.Equal(Core, Host.Client.GetAllFormsV2(user.APIKey).Single().DatabaseName)
        ' After the reload the main window lists the form, now in this database.
        Assert.Equal({"Branch V2"}, listed)
    End Sub

    <Fact>
    Public Sub ANewDatabaseIsRefusedOnceTheAccountsQuotaIsUsed()
        Dim user = Host.Account()
        ' Five forms, all in the core database.
        Forms(user, "Q1", "Q2", "Q3", "Q4", "Q5")
        Dim opened = MainMenu("mnuMultipleDatabases", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmMultipleDatabases", Function(f)
                                         WebFormsV2Host.Find(Of ListBox)(f, "lstForms").SelectedIndex = 0
                                         Click(f, "btnEdit")
                                         Return True
                                     End Function},
            {"frmChangeDatabaseName", Function(f)
                                          ' The name is typed rather than picked: "Branch" is a
                                          ' database not yet used by the account.
                                          WebFormsV2Host.Find(Of ComboBox)(f, "cboDatabaseNames").Text = "Branch"
                                          Click(f, "btnOK")
                                          Return True
                                      End Function}})
        Assert.Contains("MessageBoxForm|Unfortunately you have already reached the maximum number of databases you can create forms for under this account!", opened)
        ' After the refusal every form still belongs to the core database.
        Assert.All(Host.Client.GetAllFormsV2(user.APIKey), Sub(x) Assert.Equal(Core, x.DatabaseName))
    End Sub

    ''' <summary>A V1 form of the account (012's kind) with a last name and a note field.</summary>
    Private Function V1Form(ByVal user As CustomerUser, ByVal name As String) As AutoForm
        ' A last name plus a NOTE field of memo type, so the conversion has a note to map.
        Dim fields = {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name"), WebFormsV2Host.Field("NOTE", "Act Note", TypeOfField.Memo)}
        ' The V1 form is stored with a label font size of 12 and a width of 550.
        Return Host.Client.AddForm(user.CustomerID, user.APIKey, New AutoForm With {.Name = name, .DatabaseName = Core, .EntityTypeID = "1", .FieldDetailsAndSchemas = fields.ToList(),
            .Data = New AutoFormData With {.Title = name, .SubmitButtonText = "Send", .FormWidth = 550, .LabelFontSize = 12}})
    End Function

    <Fact>
    Public Sub ConvertTurnsAV1FormIntoAV2FormOnTheService()
        Dim user = Host.Account()
        V1Form(user, "Old form")
        Dim listed As String() = Nothing
        Dim opened = MainMenu("mnuConvert", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmConvertFromV1", Function(f)
                                     Pick(f, "cboOldForms", "Old form")
                                     WebFormsV2Host.Find(Of TextBox)(f, "txtNewName").Text = "New form"
                                     Click(f, "btnOK")
                                     Return True
                                 End Function}}, listed)
        Assert.Equal({"MessageBoxForm|The form has been converted. Its name is 'New form'. You may want to edit its style to take advantage of the new features like the ability to have multiple fields on the same line.", "frmConvertFromV1", "frmMain"}, opened)
        Assert.Equal({"New form"}, listed)
        Dim saved = Host.Client.GetV2Forms(user.APIKey, Core).Single()
        ' The converted form has a column span of 5.
        Assert.Equal(5, saved.Data.FormColumnSpan)
        ' The converted form has a label font size of 75, not the V1 form's 12.
        Assert.Equal(75, saved.Data.LabelFontSize)
        ' The NOTE field becomes NoteText, with the display name "Note | Regarding".
        Assert.Equal({"TBL_CONTACT.LASTNAME", "NoteText"}, saved.FieldDetailsAndSchemas.Select(Function(x) x.RealName))
        Assert.Equal("Note | Regarding", saved.FieldDetailsAndSchemas(1).DisplayName)
    End Sub

    <Fact>
    Public Sub ConvertRefusesANameInUse()
        Dim user = Host.Account()
        Forms(user, "Taken")
        V1Form(user, "Old form")
        Dim opened = MainMenu("mnuConvert", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmConvertFromV1", Function(f)
                                     Pick(f, "cboOldForms", "Old form")
                                     ' "TAKEN " differs from "Taken" in case and by a trailing
                                     ' space, yet it is refused.
                                     WebFormsV2Host.Find(Of TextBox)(f, "txtNewName").Text = "TAKEN "
                                     Click(f, "btnOK")
                                     Return True
                                 End Function}})
        ' Only the first window, the refusal, is checked.
        Assert.Equal("MessageBoxForm|This name is already in use. Please choose another name.", opened(0))
        ' The service still has a single V2 form, the existing "Taken" one.
        Assert.Single(Host.Client.GetV2Forms(user.APIKey, Core))
    End Sub

    <Fact>
    Public Sub NewFormSeriesIsSavedOnTheService()
        Dim user = Host.Account()
        Dim pair = Forms(user, "First", "Second")
        Dim listed As String() = Nothing
        Dim opened = MainMenu("mnuNewFormSeries", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmAddFormSeries", Function(f)
                                     WebFormsV2Host.Find(Of TextBox)(f, "txtName").Text = "Series V2"
                                     ' The first Next takes the name; the form pickers are on the
                                     ' next page.
                                     Click(f, "btnNext")
                                     Pick(f, "cboForm1", "First")
                                     Pick(f, "cboForm2", "Second")
                                     ' This Next saves the series.
                                     Click(f, "btnNext")
                                     Return True
                                 End Function}}, listed)
        Assert.Equal({"MessageBoxForm|Your new form series has been successfully saved on online-service.example", "frmAddFormSeries", "frmMain"}, opened)
        Dim saved = Host.Client.GetFormSeriessV2(user.APIKey, Core).Single()
        ' The saved series holds the name and both forms' IDs, in the order they were picked.
        Assert.Equal({"Series V2", pair(0).ID, pair(1).ID}, {saved.Name, saved.Form1ID, saved.Form2ID})
        ' Contains is used because the main list holds the forms as well as the series.
        Assert.Contains("Series V2", listed)
    End Sub

    <Fact>
    Public Sub EditedFormSeriesTakesAThirdForm()
        Dim user = Host.Account()
        Dim three = Forms(user, "First", "Second", "Third")
        ' The series is created on the service with two forms, so the edit only has to add a
        ' third.
        Host.Client.AddFormSeries(user.CustomerID, user.APIKey, New FormSeries With {.Name = "Series V2", .APIKey = user.APIKey, .DatabaseName = Core,
            .Form1ID = three(0).ID, .Form2ID = three(1).ID, .Settings = New FormSeriesSettings})
        Dim opened = MainMenu("mnuEditFormSeries", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmAddFormSeries", Function(f)
                                     Click(f, "btnNext")
                                     Pick(f, "cboForm3", "Third")
                                     Click(f, "btnNext")
                                     Return True
                                 End Function}}, selectName:="Series V2")
        Assert.Equal({"MessageBoxForm|Changes have been successfully saved on online-service.example", "frmAddFormSeries", "frmMain"}, opened)
        Dim saved = Host.Client.GetFormSeriessV2(user.APIKey, Core).Single()
        Assert.Equal({three(0).ID, three(1).ID, three(2).ID}, {saved.Form1ID, saved.Form2ID, saved.Form3ID})
    End Sub

    <Fact>
    Public Sub FormSeriesNeedsTwoForms()
        Dim user = Host.Account()
        Forms(user, "Alone")
        ' No answers are given, since only the refusal message is expected.
        Dim opened = MainMenu("mnuNewFormSeries", Nothing)
        Assert.Equal({"MessageBoxForm|You need to create at least 2 forms before being able to create a form series!", "frmMain"}, opened)
        ' No series was stored.
        Assert.Empty(Host.Client.GetFormSeriessV2(user.APIKey, Core))
    End Sub

    ''' <summary>Walks the GDPR declaration's pages, inside or outside the EU, and submits it.</summary>
    Private Shared Function Declaring(ByVal f As Form, ByVal inEU As Boolean) As Boolean
        ' A helper that ticks one check box by name.
        Dim check = Sub(name As String) WebFormsV2Host.Find(Of CheckBox)(f, name).Checked = True
        Click(f, "btnNext")
        ' Only the business question depends on inEU; the processing question is always answered
        ' No.
        check(If(inEU, "chkYesBusinessEU", "chkNoBusinessEU"))
        check("chkNoProcessEU")
        Click(f, "btnNext")
        ' Declaring inside the EU adds two pages, for the name notice and the clients category,
        ' before the contact details.
        If inEU Then
            check("chkName")
            Click(f, "btnNext")
            check("chkClients")
            Click(f, "btnNext")
        End If
        For Each name In {"txtFirstname", "txtLastname", "txtCompany", "txtAddress1", "txtAddress2", "txtCountry", "txtEmail", "txtPhone"}
            WebFormsV2Host.Find(Of TextBox)(f, name).Text = "Declared " & name
        Next
        Click(f, "btnNext")
        Return True
    End Function

    <Fact>
    Public Sub GdprDeclarationLiftsTheBlockAndIsSavedOnTheService()
        Dim user = Host.Account()
        ' A GDPR limit of yesterday means the deadline has passed for this account.
        Host.Service.Accounts.Single(Function(a) a.CustomerID = user.CustomerID).GdprLimit = Now.Date.AddDays(-1)
        Dim form = Host.NewForm(user, "Declared V2", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        ' Submits a result so the import after the declaration has something to bring in.
        Host.Submit(form, "DeclaredV2")
        Dim opened As List(Of String) = Nothing, imported As List(Of String) = Nothing, download As Boolean
        Dim previous = WebFormsV2Host.Member("Plugin", "CurrentGDPRStatus")
        ' Forces the status named MissingPassed for the session that declares.
        WebFormsV2Host.SetMember("Plugin", "CurrentGDPRStatus", [Enum].Parse(previous.GetType(), "MissingPassed"))
        Try
            opened = Host.Main(Sub(f)
                                   WebFormsV2Host.Menu(f, "mnuDeclaration")
                                   ' Read after the declaration: a contract is now offered for
                                   ' download.
                                   download = CType(WebFormsV2Host.Field(f, "mnuDownloadGDPR"), MenuItem).Enabled
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {{"frmGDPRDeclaration", Function(f) Declaring(f, True)}})
            ' The import runs while the forced status is still set, and frmGDPRBlock must not
            ' appear.
            imported = Host.Import(form)
        Finally
            WebFormsV2Host.SetMember("Plugin", "CurrentGDPRStatus", previous)
        End Try
        Assert.Equal({"MessageBoxForm|Your GDPR declaration has been recorded on declaration-server.example server.", "frmGDPRDeclaration", "frmMain"}, opened)
        Assert.True(download)
        Assert.DoesNotContain("frmGDPRBlock", imported)
        ' The submitted result became exactly one contact.
        Assert.Single(Act.UI.ActApplication.Instance.ActFramework.Contacts.GetContacts(Nothing), Function(c) c.LastName = "DeclaredV2")
        Dim saved = Host.Client.GetGdprDeclarationDetails(user)
        ' The EU answers were stored: based in the EU, with the name notice and the clients
        ' category.
        Assert.True(saved.BasedInEU AndAlso saved.Personal_Name AndAlso saved.Cat_Clients)
        Assert.Equal("Declared txtCountry", saved.Country)
    End Sub

    <Fact>
    Public Sub GdprDeclarationOutsideTheEuSkipsTheNoticesAndHasNoContract()
        Dim user = Host.Account()
        Dim opened As List(Of String) = Nothing
        Dim download As Boolean
        ' Saved and restored in Finally even though this test doesn't force it, since declaring
        ' can change the status for later tests.
        Dim previous = WebFormsV2Host.Member("Plugin", "CurrentGDPRStatus")
        Try
            opened = Host.Main(Sub(f)
                                   WebFormsV2Host.Menu(f, "mnuDeclaration")
                                   download = CType(WebFormsV2Host.Field(f, "mnuDownloadGDPR"), MenuItem).Enabled
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {{"frmGDPRDeclaration", Function(f) Declaring(f, False)}})
        Finally
            WebFormsV2Host.SetMember("Plugin", "CurrentGDPRStatus", previous)
        End Try
        Assert.Equal({"MessageBoxForm|Your GDPR declaration has been recorded on declaration-server.example server.", "frmGDPRDeclaration", "frmMain"}, opened)
        ' A declaration outside the EU offers no contract to download.
        Assert.False(download)
        Dim saved = Host.Client.GetGdprDeclarationDetails(user)
        Assert.False(saved.BasedInEU OrElse saved.Personal_Name OrElse saved.Cat_Clients)
        ' The service holds no contract for this declaration.
        Assert.True(String.IsNullOrEmpty(saved.Contract))
    End Sub

    <Fact>
    Public Sub ResetImportDataMarksAnImportedResultForImportAgain()
        Dim user = Host.Account()
        Dim form = Host.NewForm(user, "Reset V2", {WebFormsV2Host.Field("TBL_CONTACT.FIRSTNAME", "First Name"), WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        Host.Submit(form, "Rex", "ResetV2")
        ' Importing once leaves the form with no pending results.
        Host.Import(form)
        Assert.Empty(Host.Client.GetNonValidationResultsNotAlreadyImported(form.ID, user.APIKey))
        Dim listed As String() = Nothing
        Dim opened = MainMenu("mnuResetImportData", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmResetImportData", Function(f)
                                       Dim grid = WebFormsV2Host.Find(Of DataGridView)(f, "dg")
                                       ' The first session row is selected and then viewed.
                                       grid.Rows(0).Selected = True
                                       Click(f, "btnView")
                                       Return True
                                   End Function},
            {"frmImportedRecords", Function(f)
                                       ' Ticking the first imported record and pressing OK marks
                                       ' it to be imported again.
                                       WebFormsV2Host.Find(Of ListView)(f, "lvw").Items(0).Checked = True
                                       Click(f, "btnOK")
                                       Return True
                                   End Function}})
        Assert.Equal({"frmImportedRecords", "MessageBoxForm|1 form result has been added to the list of form results to be imported.", "frmResetImportData", "frmMain"}, opened)
        ' The result is pending again, with its values in field order.
        Assert.Equal({"Rex", "ResetV2"}, Host.Client.GetNonValidationResultsNotAlreadyImported(form.ID, user.APIKey).Single().Data.Select(Function(d) CStr(d.Value)))
    End Sub
    <Fact>
    Public Sub ASessionWhoseResultWasImportedAgainShowsNoResults()
        Dim user = Host.Account()
        Dim form = Host.NewForm(user, "Again V2", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        Host.Submit(form, "AgainV2")
        Host.Import(form)
        ' Marks the form's results from the last day to be imported again, so the second import
        ' brings the same result in a later session.
        Host.Client.SetFormResultToBeImportedStatus(Host.Client.GetFormResults(form.ID, user.APIKey, Now.AddDays(-1)), True, user.CustomerID)
        Host.Import(form)
        Dim opened = MainMenu("mnuResetImportData", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmResetImportData", Function(f)
                                       WebFormsV2Host.Find(Of DataGridView)(f, "dg").Rows(0).Selected = True
                                       Click(f, "btnView")
                                       Return True
                                   End Function}})
        ' The first, older session's record was reimported later, so viewing it shows the message
        ' instead of its records.
        Assert.Equal({"MessageBoxForm|The record of this session has been reimported in a later session.", "frmResetImportData", "frmMain"}, opened)
    End Sub
End Class
