' 013's V2 forms through its windows: the main window listing the account's V2 forms, the form
' wizard creating a V2 form on the service and updating it, editing a form's fields from the main
' window (its fields in the target), an empty name refused, a custom table's form (its fields page
' listing the table's own fields).
Imports Fenmelix.AutomaticWebFormsV2
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

''' <summary>
''' Drives the plugin's V2 form windows in-process and checks what they show and what reaches the
''' web-forms service. Each test creates an account through the WebFormsV2Host fixture and seeds
''' forms with Host.NewForm where needed. It then opens a window, either directly through
''' WebFormsV2Host.Answer or from the main window through Host.Main, and answers each dialog with
''' the handler keyed by that window's name. The tests assert the returned list of opened window
''' names, in which message boxes appear as "MessageBoxForm|text", together with values the handlers
''' captured and forms read back through Host.Client. The xUnit collection attribute keeps these
''' tests from running in parallel with the other WebFormsV2 tests.
''' </summary>
<Collection("WebFormsV2")>
Public Class FormTests
    ''' <summary>
    ''' The fixture handed to the constructor; every test reaches accounts, forms, the service
    ''' client and the main window through it.
    ''' </summary>
    Private ReadOnly Host As WebFormsV2Host

    Public Sub New(ByVal host As WebFormsV2Host)
        Me.Host = host
    End Sub

    ''' <summary>
    ''' Finds the named button on the form and clicks it; it returns True so the call can also end a
    ''' Func(Of Form, Boolean) answer handler.
    ''' </summary>
    Private Shared Function Click(ByVal f As Form, ByVal button As String) As Boolean
        WebFormsV2Host.Find(Of Button)(f, button).PerformClick()
        Return True
    End Function

    <Fact>
    Public Sub MainWindowListsTheAccountsV2Forms()
        Dim user = Host.Account()
        Host.NewForm(user, "Listed V2", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        Dim names As List(Of String) = Nothing
        ' The combo's items are read while the main window is open, and their Name property is
        ' read late-bound through CallByName, so the test does not depend on the item type.
        Dim opened = Host.Main(Sub(f) names = WebFormsV2Host.Find(Of ComboBox)(f, "cboForms").Items.Cast(Of Object)().Select(Function(x) CStr(CallByName(x, "Name", CallType.Get))).ToList())
        ' Only the main window opened: no message box and no other window came up while the list
        ' loaded.
        Assert.Equal({"frmMain"}, opened)
        Assert.Equal({"Listed V2"}, names)
    End Sub

    <Fact>
    Public Sub WizardCreatesAndUpdatesAContactFormOnTheService()
        Dim user = Host.Account()
        ' The wizard is built with two empty lists and shown modally; Answer runs the handler when
        ' it appears and records every window opened meanwhile.
        Dim opened = WebFormsV2Host.Answer(Sub() Call New frmAddEditFormBasicDetails(New List(Of String), New List(Of AutoFormV2)).ShowDialog(), New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmAddEditFormBasicDetails", Function(f)
                                               WebFormsV2Host.Find(Of TextBox)(f, "txtName").Text = "Wizard V2"
                                               Click(f, "btnNext")
                                               Dim source = WebFormsV2Host.Find(Of ListBox)(f, "lstSource")
                                               ' First throws if no source field maps to
                                               ' TBL_CONTACT.EMAIL, which fails the test before Add
                                               ' is clicked.
                                               source.SelectedItem = source.Items.OfType(Of Fenmelix.ACTExpo.MultiTableField)().First(Function(x) CType(x.FieldDescriptor, Act.Framework.ComponentModel.DBFieldDescriptor).Name = "TBL_CONTACT.EMAIL")
                                               Click(f, "btnAdd")
                                               Click(f, "btnNext")
                                               Click(f, "btnNext")
                                               WebFormsV2Host.Find(Of TextBox)(f, "txtTitle").Text = "Join us"
                                               ' Apply saves the form with the title "Join us", and
                                               ' Save & Close then saves "Join us now"; the checks
                                               ' below show that the later title is kept and that
                                               ' both saves wrote one form.
                                               Click(f, "btnApply")
                                               WebFormsV2Host.Find(Of TextBox)(f, "txtTitle").Text = "Join us now"
                                               Click(f, "btnSaveClose")
                                               Return True
                                           End Function}})
        Assert.Equal({"frmAddEditFormBasicDetails"}, opened)
        ' The database name is read off the plugin through Member. Single fails unless the account
        ' holds exactly one V2 form, so Apply followed by Save & Close must update the form it
        ' created rather than add a second.
        Dim saved = Host.Client.GetV2Forms(user.APIKey, CStr(WebFormsV2Host.Member("Plugin", "CoreDatabaseName"))).Single()
        Assert.Equal("Wizard V2", saved.Name)
        Assert.Equal("1", saved.EntityTypeID)
        Assert.Equal("Join us now", saved.Data.Title)
        Assert.Contains("TBL_CONTACT.EMAIL", saved.FieldDetailsAndSchemas.Select(Function(x) x.RealName))
        ' The wizard gives the e-mail field the Email field type.
        Assert.Equal(TypeOfField.Email, saved.FieldDetailsAndSchemas.Single(Function(x) x.RealName = "TBL_CONTACT.EMAIL").FieldType)
    End Sub

    <Fact>
    Public Sub WizardEditsAFormsFieldsFromTheMainWindow()
        Dim user = Host.Account()
        ' The seeded field's display name "Contact | Last Name" is the same string the wizard's
        ' target list is expected to show.
        Host.NewForm(user, "Edited V2", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Contact | Last Name")})
        Dim target As String() = Nothing
        Dim opened = Host.Main(Sub(f)
                                   WebFormsV2Host.SelectForm(f, "Edited V2")
                                   WebFormsV2Host.Menu(f, "mnuEditFormBasicDetails")
                                   WebFormsV2Host.Reloaded(f)
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmAddEditFormBasicDetails", Function(f)
                                               Click(f, "btnNext")
                                               ' The target list is read on the fields page before
                                               ' Add, so it holds only the fields already saved
                                               ' with the form.
                                               target = WebFormsV2Host.Find(Of ListBox)(f, "lstTarget").Items.Cast(Of Fenmelix.ACTExpo.MultiTableField)().Select(Function(x) x.DisplayName).ToArray()
                                               Dim source = WebFormsV2Host.Find(Of ListBox)(f, "lstSource")
                                               source.SelectedItem = source.Items.OfType(Of Fenmelix.ACTExpo.MultiTableField)().First(Function(x) x.DisplayName = "Contact | First Name")
                                               Click(f, "btnAdd")
                                               Click(f, "btnNext")
                                               Click(f, "btnSaveClose")
                                               Return True
                                           End Function}})
        ' The wizard closes before the main window, so its entry comes first.
        Assert.Equal({"frmAddEditFormBasicDetails", "frmMain"}, opened)
        Assert.Equal({"Contact | Last Name"}, target)
        Dim saved = Host.Client.GetV2Forms(user.APIKey, CStr(WebFormsV2Host.Member("Plugin", "CoreDatabaseName"))).Single()
        ' The saved field keeps its place and the added one follows it; the order of the list is
        ' part of the assertion.
        Assert.Equal({"TBL_CONTACT.LASTNAME", "TBL_CONTACT.FIRSTNAME"}, saved.FieldDetailsAndSchemas.Select(Function(x) x.RealName))
    End Sub

    <Fact>
    Public Sub WizardRefusesAFormWithoutAName()
        Host.Account()
        Dim page As String = Nothing
        Dim opened = WebFormsV2Host.Answer(Sub() Call New frmAddEditFormBasicDetails(New List(Of String), New List(Of AutoFormV2)).ShowDialog(), New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmAddEditFormBasicDetails", Function(f)
                                               ' Next is clicked with txtName left empty.
                                               Click(f, "btnNext")
                                               page = WebFormsV2Host.Find(Of TabControl)(f, "tcWizard").SelectedTab.Name
                                               Return True
                                           End Function}})
        ' The refusal message is the first window recorded, and the wizard stays on its start
        ' page.
        Assert.Equal("MessageBoxForm|You need to give the form a name!", opened(0))
        Assert.Equal("P1_Start", page)
    End Sub

    <Fact>
    Public Sub ACustomTableFormsFieldsPageListsTheTablesFields()
        Host.Account()
        Dim fields As String() = Nothing
        Dim opened = Host.Main(Sub(f) WebFormsV2Host.Menu(f, "mnuNewForm"), New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmAddEditFormBasicDetails", Function(f)
                                               WebFormsV2Host.Find(Of TextBox)(f, "txtName").Text = "Stages V2"
                                               ' rbOther switches the wizard to a custom table;
                                               ' Single fails unless exactly one table is named
                                               ' "Stage Tracking".
                                               WebFormsV2Host.Find(Of RadioButton)(f, "rbOther").Checked = True
                                               Dim tables = WebFormsV2Host.Find(Of ComboBox)(f, "cboOtherTables")
                                               tables.SelectedItem = tables.Items.OfType(Of Fenmelix.ACTExpo.CustomTable)().Single(Function(t) t.DisplayName = "Stage Tracking")
                                               Click(f, "btnNext")
                                               ' On the second page a parent type and the first
                                               ' reference field are chosen, so that the next Next
                                               ' reaches the fields page.
                                               WebFormsV2Host.Find(Of RadioButton)(f, "rbParentOpportunity").Checked = True
                                               WebFormsV2Host.Find(Of ComboBox)(f, "cboReferenceField").SelectedIndex = 0
                                               Click(f, "btnNext")
                                               fields = WebFormsV2Host.Find(Of ListBox)(f, "lstSource").Items.Cast(Of Fenmelix.ACTExpo.MultiTableField)().Select(Function(x) x.DisplayName).ToArray()
                                               Return True
                                           End Function}})
        Assert.Equal({"frmAddEditFormBasicDetails", "frmMain"}, opened)
        Assert.Contains("Stage Tracking | Stage Name", fields)
        ' Every listed field carries the table's prefix, so the fields page lists no contact
        ' fields or fields of other tables.
        Assert.All(fields, Sub(x) Assert.StartsWith("Stage Tracking | ", x))
    End Sub
End Class
