' 012's forms on the service, through its windows: the form wizard creating and editing a form
' (an empty name refused; a History form made from the main window), and rename, duplicate, delete
' and copying a form's URL from the main window.
Imports Fenmelix.AutomaticWebForms
Imports Fenmelix.AutomaticWebForms.AutoForms

<Collection("WebForms")>
Public Class FormTests
    Private ReadOnly Host As WebFormsHost

    Public Sub New(ByVal host As WebFormsHost)
        Me.Host = host
    End Sub

    ''' <summary>
    ''' Finds the named button on the given window through WebFormsHost.Find and clicks it. Every
    ''' path returns True, so the result says nothing about whether the click did anything.
    ''' </summary>
    Private Shared Function Click(ByVal f As Form, ByVal button As String) As Boolean
        WebFormsHost.Find(Of Button)(f, button).PerformClick()
        Return True
    End Function

    ''' <summary>
    ''' The wizard is filled in one handler, page by page. It names the form and moves on, then
    ''' moves TBL_CONTACT.EMAIL from lstSource to lstTarget. Two more Next clicks reach the page
    ''' with txtTitle, and the form is saved. FIRSTNAME and LASTNAME are expected on the service
    ''' without being added here, so they must already be in the target list. EMAIL, added third,
    ''' lands at index 2 with the Email field type.
    ''' </summary>
    <Fact>
    Public Sub WizardCreatesAContactFormOnTheService()
        Dim user = Host.Account()
        Dim wizard As frmAddEditFormBasicDetails = Nothing
        Dim opened = WebFormsHost.Answer(Sub()
                                             ' The wizard is assigned to the outer variable so
                                             ' that its private field can still be read after
                                             ' ShowDialog returns. It is given two empty lists.
                                             wizard = New frmAddEditFormBasicDetails(New List(Of String), New List(Of AutoForm))
                                             wizard.ShowDialog()
                                         End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmAddEditFormBasicDetails", Function(f)
                                               WebFormsHost.Find(Of TextBox)(f, "txtName").Text = "Wizard form"
                                               Click(f, "btnNext")
                                               Dim fields = WebFormsHost.Find(Of ListBox)(f, "lstTarget")
                                               Dim source = WebFormsHost.Find(Of ListBox)(f, "lstSource")
                                               ' The source item is picked by the descriptor's Name
                                               ' (the table-qualified field name), not by the text
                                               ' the list shows. First throws if the list has no
                                               ' such field.
                                               source.SelectedItem = source.Items.OfType(Of Act.Framework.ComponentModel.DBFieldDescriptor)().First(Function(x) x.Name = "TBL_CONTACT.EMAIL")
                                               Click(f, "btnAdd")
                                               Click(f, "btnNext")
                                               Click(f, "btnNext")
                                               WebFormsHost.Find(Of TextBox)(f, "txtTitle").Text = "Join us"
                                               Click(f, "btnSaveClose")
                                               Return True
                                           End Function}})
        ' The expected list has the import-settings question first and the wizard's name after it.
        ' The order of this list is part of what is checked.
        Assert.Equal({"MessageBoxForm|The form has been created. Do you want to edit its import settings now?", "frmAddEditFormBasicDetails"}, opened)
        ' Single fails unless the account holds exactly one form. Forms are looked up under the
        ' database name read from the Plugin member CoreDatabaseName, the same lookup the other
        ' tests use.
        Dim saved = Host.Client.GetForms(user.APIKey, CStr(WebFormsHost.Member("Plugin", "CoreDatabaseName"))).Single()
        Assert.Equal("Wizard form", saved.DisplayName)
        Assert.Equal("1", saved.EntityTypeID)
        Assert.Equal("Join us", saved.Data.Title)
        Assert.Equal({"TBL_CONTACT.FIRSTNAME", "TBL_CONTACT.LASTNAME", "TBL_CONTACT.EMAIL"}, saved.FieldDetailsAndSchemas.Select(Function(x) x.RealName))
        Assert.Equal(TypeOfField.Email, saved.FieldDetailsAndSchemas(2).FieldType)
        ' The wizard's private flag is read by name once the dialog is closed. This is why the
        ' wizard was kept in a variable instead of being created inline as in the next test.
        Assert.True(CBool(WebFormsHost.Field(wizard, "returnedDoYouWantToOpenImportSettings")))
    End Sub

    ''' <summary>
    ''' Next is clicked with txtName left empty. The test expects the no-name message box first in
    ''' the list, and expects the wizard to still show its first tab, P1_Start, afterwards.
    ''' </summary>
    <Fact>
    Public Sub WizardRefusesAFormWithoutAName()
        Host.Account()
        Dim page As String = Nothing
        Dim opened = WebFormsHost.Answer(Sub() Call New frmAddEditFormBasicDetails(New List(Of String), New List(Of AutoForm)).ShowDialog(), New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmAddEditFormBasicDetails", Function(f)
                                               Click(f, "btnNext")
                                               ' The selected tab is read after the refused click
                                               ' has returned, so it records the page the wizard
                                               ' stayed on.
                                               page = WebFormsHost.Find(Of TabControl)(f, "tcWizard").SelectedTab.Name
                                               Return True
                                           End Function}})
        Assert.Equal("MessageBoxForm|You need to give the form a name!", opened(0))
        Assert.Equal("P1_Start", page)
    End Sub

    ''' <summary>
    ''' History is picked from cboOtherTables, and the parent is a contact matched on
    ''' TBL_CONTACT.EMAIL. After that the target list already holds two fields, shown as Regarding
    ''' and Result. On the service the same two fields are saved under the real names Regarding and
    ''' HistoryType, with entity type "5". The account is made paid before the main window opens.
    ''' </summary>
    <Fact>
    Public Sub AHistoryFormIsMadeFromTheMainWindowWithItsRegardingAndResultFields()
        Dim user = Host.Paid(Host.Account())
        Dim target As String() = Nothing
        Dim settingsShown = False
        Dim opened = Host.Main(Sub(f)
                                   WebFormsHost.Menu(f, "mnuNewForm")
                                   ' A new form's import settings open once the main window has listed it.
                                   Dim limit = Date.Now.AddSeconds(20)
                                   ' The loop gives up after 20 seconds. If the settings window
                                   ' never opens, settingsShown stays False and the assertion on
                                   ' opened fails below. DoEvents keeps the main window's message
                                   ' loop running while this code waits on the UI thread.
                                   Do Until settingsShown OrElse Date.Now > limit
                                       Application.DoEvents()
                                       Threading.Thread.Sleep(20)
                                   Loop
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmAddEditFormBasicDetails", Function(f)
                                               WebFormsHost.Find(Of TextBox)(f, "txtName").Text = "Call log"
                                               WebFormsHost.Find(Of RadioButton)(f, "rbOther").Checked = True
                                               WebFormsHost.Find(Of ComboBox)(f, "cboOtherTables").SelectedItem = "History"
                                               Click(f, "btnNext")
                                               WebFormsHost.Find(Of RadioButton)(f, "rbParentContact").Checked = True
                                               Dim reference = WebFormsHost.Find(Of ComboBox)(f, "cboReferenceField")
                                               reference.SelectedItem = reference.Items.OfType(Of Act.Framework.ComponentModel.DBFieldDescriptor)().First(Function(x) x.Name = "TBL_CONTACT.EMAIL")
                                               Click(f, "btnNext")
                                               ' The display names are captured while the wizard is
                                               ' on the fields page. Once the wizard closes, the
                                               ' list can no longer be read.
                                               target = WebFormsHost.Find(Of ListBox)(f, "lstTarget").Items.Cast(Of Act.Framework.ComponentModel.DBFieldDescriptor)().Select(Function(x) x.DisplayName).ToArray()
                                               Click(f, "btnNext")
                                               Click(f, "btnNext")
                                               Click(f, "btnSaveClose")
                                               Return True
                                           End Function},
            {"frmImportSettings", Function(f)
                                      ' The handler only records that the settings window
                                      ' appeared. The expected list still shows frmImportSettings,
                                      ' just before frmMain.
                                      settingsShown = True
                                      Return True
                                  End Function}})
        Assert.Equal({"Regarding", "Result"}, target)
        Assert.Equal({"MessageBoxForm|The form has been created. Do you want to edit its import settings now?", "frmAddEditFormBasicDetails", "frmImportSettings", "frmMain"}, opened)
        Dim saved = Host.Client.GetForms(user.APIKey, CStr(WebFormsHost.Member("Plugin", "CoreDatabaseName"))).Single()
        Assert.Equal("5", saved.EntityTypeID)
        Assert.Equal({"Regarding", "HistoryType"}, saved.FieldDetailsAndSchemas.Select(Function(x) x.RealName))
    End Sub
End Class

<Collection("WebForms")>
Public Class MainWindowTests
    Private ReadOnly Host As WebFormsHost

    Public Sub New(ByVal host As WebFormsHost)
        Me.Host = host
    End Sub

    ''' <summary>
    ''' Names are sorted so that the assertions do not depend on the order in which the service
    ''' returns forms.
    ''' </summary>
    Private Function FormNames(ByVal user As CustomerUser) As IEnumerable(Of String)
        Return Host.Client.GetForms(user.APIKey, CStr(WebFormsHost.Member("Plugin", "CoreDatabaseName"))).Select(Function(x) x.Name).OrderBy(Function(x) x)
    End Function

    ''' <summary>
    ''' The frmNewName handler dequeues "Copy" for the duplicate and then "Renamed" for the rename,
    ''' so the menu steps must keep this order. "Original" is deleted last, leaving only "Renamed".
    ''' The URL is copied before the delete, while "Original" is still listed.
    ''' </summary>
    <Fact>
    Public Sub FormsAreDuplicatedRenamedDeletedAndTheirUrlCopied()
        Dim user = Host.Account()
        Dim form = Host.NewForm(user, "Original", {WebFormsHost.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        Dim newNames As New Queue(Of String)({"Copy", "Renamed"})
        Dim url As String = Nothing
        Dim opened = Host.Main(Sub(f)
                                   WebFormsHost.SelectForm(f, "Original")
                                   WebFormsHost.Menu(f, "mnuDuplicateForm")
                                   ' Reloaded is called after each menu action that changes the
                                   ' list, before SelectForm next looks up a form by name.
                                   WebFormsHost.Reloaded(f)
                                   WebFormsHost.SelectForm(f, "Copy")
                                   WebFormsHost.Menu(f, "mnuRenameForm")
                                   WebFormsHost.Reloaded(f)
                                   WebFormsHost.SelectForm(f, "Original")
                                   WebFormsHost.Menu(f, "mnuCopyFormURL")
                                   ' The clipboard is read right after mnuCopyFormURL, on the same
                                   ' thread that ran the menu action.
                                   url = Clipboard.GetText()
                                   WebFormsHost.Menu(f, "mnuDeleteForm")
                                   WebFormsHost.Reloaded(f)
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmNewName", Function(f)
                               WebFormsHost.Find(Of TextBox)(f, "txtName").Text = newNames.Dequeue()
                               WebFormsHost.Find(Of Button)(f, "btnOK").PerformClick()
                               Return True
                           End Function}})
        Assert.Equal({"frmNewName", "MessageBoxForm|The form has been successfully duplicated.", "frmNewName", "MessageBoxForm|The form has been successfully renamed.",
                      "MessageBoxForm|Are you sure you want to delete the form called 'Original'?", "MessageBoxForm|The form has been successfully deleted.", "frmMain"}, opened)
        Assert.Equal({"Renamed"}, FormNames(user))
        ' The URL is built from the service address, "/form.aspx?ID=" and the ID of the form made
        ' as "Original". For an ID of 7 it ends in "/form.aspx?ID=7".
        Assert.Equal(WebFormsHost.Server.Url & "/form.aspx?ID=" & form.ID, url)
    End Sub

    ''' <summary>
    ''' "second" differs from the existing "Second" only in case, yet it is refused as a duplicate
    ''' name. The empty name is then refused with the no-name message. Both tries are typed into the
    ''' same frmNewName window, which stays open after each refused OK. The list of names on the
    ''' service ends up unchanged.
    ''' </summary>
    <Fact>
    Public Sub ANewNameTakenByAnotherFormIsRefused()
        Dim user = Host.Account()
        Host.NewForm(user, "First", {WebFormsHost.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        Host.NewForm(user, "Second", {WebFormsHost.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        Dim tries As New Queue(Of String)({"second", ""})
        Dim opened = Host.Main(Sub(f)
                                   WebFormsHost.SelectForm(f, "First")
                                   WebFormsHost.Menu(f, "mnuRenameForm")
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmNewName", Function(f)
                               ' The queue is only enumerated here, not dequeued. Both names are
                               ' entered in turn within a single visit to the handler.
                               For Each name In tries
                                   WebFormsHost.Find(Of TextBox)(f, "txtName").Text = name
                                   WebFormsHost.Find(Of Button)(f, "btnOK").PerformClick()
                               Next
                               Return True
                           End Function}})
        Assert.Equal({"MessageBoxForm|A form with this name already exists. Please choose another name.", "MessageBoxForm|You need to give the form a name!", "frmNewName", "frmMain"}, opened)
        Assert.Equal({"First", "Second"}, FormNames(user))
    End Sub

    <Fact>
    Public Sub ASeriesOfTwoFormsIsSavedOnTheService()
        Dim user = Host.Account()
        Dim first = Host.NewForm(user, "Step one", {WebFormsHost.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        Dim second = Host.NewForm(user, "Step two", {WebFormsHost.Field("TBL_CONTACT.EMAIL", "E-mail")})
        ' The main window's only action is the New Form Series menu. All other input happens in
        ' the frmAddFormSeries handler.
        Dim opened = Host.Main(Sub(f) WebFormsHost.Menu(f, "mnuNewFormSeries"), New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmAddFormSeries", Function(f)
                                     WebFormsHost.Find(Of TextBox)(f, "txtName").Text = "Sign-up"
                                     WebFormsHost.Find(Of Button)(f, "btnNext").PerformClick()
                                     ' The second form is refused until one is picked.
                                     WebFormsHost.Find(Of ComboBox)(f, "cboForm1").SelectedIndex = 1
                                     WebFormsHost.Find(Of Button)(f, "btnNext").PerformClick()
                                     ' Per the assertion below, index 1 of cboForm1 is "Step one"
                                     ' and index 2 of cboForm2 is "Step two". These indices depend
                                     ' on the order in which the combos list the two forms.
                                     WebFormsHost.Find(Of ComboBox)(f, "cboForm2").SelectedIndex = 2
                                     WebFormsHost.Find(Of Button)(f, "btnNext").PerformClick()
                                     Return True
                                 End Function}})
        ' Only one refusal message is expected: the one from the Next click made before cboForm2
        ' had a selection.
        Assert.Equal({"MessageBoxForm|A series needs to have at least 2 forms. You need to select a form #2!", "MessageBoxForm|Your new form series has been successfully saved on online-service.example", "frmAddFormSeries", "frmMain"}, opened)
        ' Single fails unless the account holds exactly one series.
        Dim series = Host.Client.GetFormSeriess(user.APIKey, CStr(WebFormsHost.Member("Plugin", "CoreDatabaseName"))).Single()
        Assert.Equal({"Sign-up", first.ID, second.ID}, {series.Name, series.Form1ID, series.Form2ID})
    End Sub
End Class
