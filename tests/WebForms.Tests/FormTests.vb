' 012's forms on the service, through its windows: the form wizard creating and editing a form
' (an empty name refused), and rename, duplicate, delete and copying a form's URL from the main
' window.
Imports Fenmelix.AutomaticWebForms
Imports Fenmelix.AutomaticWebForms.AutoForms

<Collection("WebForms")>
Public Class FormTests
    Private ReadOnly Host As WebFormsHost

    Public Sub New(ByVal host As WebFormsHost)
        Me.Host = host
    End Sub

    Private Shared Function Click(ByVal f As Form, ByVal button As String) As Boolean
        WebFormsHost.Find(Of Button)(f, button).PerformClick()
        Return True
    End Function

    <Fact>
    Public Sub WizardCreatesAContactFormOnTheService()
        Dim user = Host.Account()
        Dim wizard As frmAddEditFormBasicDetails = Nothing
        Dim opened = WebFormsHost.Answer(Sub()
                                             wizard = New frmAddEditFormBasicDetails(New List(Of String), New List(Of AutoForm))
                                             wizard.ShowDialog()
                                         End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmAddEditFormBasicDetails", Function(f)
                                               WebFormsHost.Find(Of TextBox)(f, "txtName").Text = "Wizard form"
                                               Click(f, "btnNext")
                                               Dim fields = WebFormsHost.Find(Of ListBox)(f, "lstTarget")
                                               Dim source = WebFormsHost.Find(Of ListBox)(f, "lstSource")
                                               source.SelectedItem = source.Items.OfType(Of Act.Framework.ComponentModel.DBFieldDescriptor)().First(Function(x) x.Name = "TBL_CONTACT.EMAIL")
                                               Click(f, "btnAdd")
                                               Click(f, "btnNext")
                                               Click(f, "btnNext")
                                               WebFormsHost.Find(Of TextBox)(f, "txtTitle").Text = "Join us"
                                               Click(f, "btnSaveClose")
                                               Return True
                                           End Function}})
        Assert.Equal({"MessageBoxForm|The form has been created. Do you want to edit its import settings now?", "frmAddEditFormBasicDetails"}, opened)
        Dim saved = Host.Client.GetForms(user.APIKey, CStr(WebFormsHost.Member("Plugin", "CoreDatabaseName"))).Single()
        Assert.Equal("Wizard form", saved.DisplayName)
        Assert.Equal("1", saved.EntityTypeID)
        Assert.Equal("Join us", saved.Data.Title)
        Assert.Equal({"TBL_CONTACT.FIRSTNAME", "TBL_CONTACT.LASTNAME", "TBL_CONTACT.EMAIL"}, saved.FieldDetailsAndSchemas.Select(Function(x) x.RealName))
        Assert.Equal(TypeOfField.Email, saved.FieldDetailsAndSchemas(2).FieldType)
        Assert.True(CBool(WebFormsHost.Field(wizard, "returnedDoYouWantToOpenImportSettings")))
    End Sub

    <Fact>
    Public Sub WizardRefusesAFormWithoutAName()
        Host.Account()
        Dim page As String = Nothing
        Dim opened = WebFormsHost.Answer(Sub() Call New frmAddEditFormBasicDetails(New List(Of String), New List(Of AutoForm)).ShowDialog(), New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmAddEditFormBasicDetails", Function(f)
                                               Click(f, "btnNext")
                                               page = WebFormsHost.Find(Of TabControl)(f, "tcWizard").SelectedTab.Name
                                               Return True
                                           End Function}})
        Assert.Equal("MessageBoxForm|You need to give the form a name!", opened(0))
        Assert.Equal("P1_Start", page)
    End Sub
End Class

<Collection("WebForms")>
Public Class MainWindowTests
    Private ReadOnly Host As WebFormsHost

    Public Sub New(ByVal host As WebFormsHost)
        Me.Host = host
    End Sub

    Private Function FormNames(ByVal user As CustomerUser) As IEnumerable(Of String)
        Return Host.Client.GetForms(user.APIKey, CStr(WebFormsHost.Member("Plugin", "CoreDatabaseName"))).Select(Function(x) x.Name).OrderBy(Function(x) x)
    End Function

    <Fact>
    Public Sub FormsAreDuplicatedRenamedDeletedAndTheirUrlCopied()
        Dim user = Host.Account()
        Dim form = Host.NewForm(user, "Original", {WebFormsHost.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        Dim newNames As New Queue(Of String)({"Copy", "Renamed"})
        Dim url As String = Nothing
        Dim opened = Host.Main(Sub(f)
                                   WebFormsHost.SelectForm(f, "Original")
                                   WebFormsHost.Menu(f, "mnuDuplicateForm")
                                   WebFormsHost.Reloaded(f)
                                   WebFormsHost.SelectForm(f, "Copy")
                                   WebFormsHost.Menu(f, "mnuRenameForm")
                                   WebFormsHost.Reloaded(f)
                                   WebFormsHost.SelectForm(f, "Original")
                                   WebFormsHost.Menu(f, "mnuCopyFormURL")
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
        Assert.Equal(WebFormsHost.Server.Url & "/form.aspx?ID=" & form.ID, url)
    End Sub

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
                               For Each name In tries
                                   WebFormsHost.Find(Of TextBox)(f, "txtName").Text = name
                                   WebFormsHost.Find(Of Button)(f, "btnOK").PerformClick()
                               Next
                               Return True
                           End Function}})
        Assert.Equal({"MessageBoxForm|A form with this name already exists. Please choose another name.", "MessageBoxForm|You need to give the form a name!", "frmNewName", "frmMain"}, opened)
        Assert.Equal({"First", "Second"}, FormNames(user))
    End Sub
End Class
