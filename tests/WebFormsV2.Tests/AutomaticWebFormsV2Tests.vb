' 013 AutomaticWebFormsV2 as the launcher joins it, on the web-forms service's stand-in: the trial
' login, the account's information, the server check's count of a V2 form's waiting results and their import into contacts.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

''' <summary>
''' Same xUnit collection as the other classes, so these tests don't run in parallel with them.
''' </summary>
<Collection("WebFormsV2")>
Public Class AutomaticWebFormsV2Tests
    ''' <summary>
    ''' The application command that starts the add-on from the launcher's tools menu. RunCommand
    ''' with this string opens it without any main-window helper.
    ''' </summary>
    Private Const Command As String = "act-ui://com.act/application/menu/tools/Automatic Web Forms II"
    Private ReadOnly Host As WebFormsV2Host

    Public Sub New(ByVal host As WebFormsV2Host)
        Me.Host = host
    End Sub

    <Fact>
    Public Sub TrialLoginRegistersAnAccountAndShowsIt()
        ' Called with trial:=False before the test registers a new trial account through the
        ' subscription window.
        Host.Account(trial:=False)
        ' Answer is called directly rather than Host.Main, because here the main window is reached
        ' through the command. Its handler is Loaded.
        Dim opened = WebFormsV2Host.Answer(Sub() Host.App.RunCommand(Command), New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmMain", AddressOf WebFormsV2Host.Loaded},
            {"frmSubscription", Function(f)
                                    ' btnNewUser switches the subscription window to registration
                                    ' before the name and email are filled in.
                                    WebFormsV2Host.Find(Of Button)(f, "btnNewUser").PerformClick()
                                    WebFormsV2Host.Find(Of TextBox)(f, "txtFirstName").Text = "Vera"
                                    WebFormsV2Host.Find(Of TextBox)(f, "txtLastName").Text = "Trial"
                                    WebFormsV2Host.Find(Of TextBox)(f, "txtEmail").Text = "vera@example.com"
                                    WebFormsV2Host.Find(Of Button)(f, "btnRegister").PerformClick()
                                    Return True
                                End Function},
            {"frmGDPRDeclaration", Function(f) True}})
        Assert.Equal({"frmSubscription", "MessageBoxForm|You are now registered.", "frmGDPRDeclaration", "frmMain"}, opened)
        ' Single fails if the registration created no account with that email, or more than one.
        Dim account = Host.Service.Accounts.Single(Function(a) a.Email = "vera@example.com")
        ' The CustomerID stored in the settings must be the one the service gave the new account.
        Assert.Equal(account.CustomerID, CStr(WebFormsV2Host.Settings.GetValue("CustomerID")))
        ' The add-on's current user is a trial, service type "T".
        Assert.Equal("T", CType(WebFormsV2Host.Member("Plugin", "CustomerUser"), CustomerUser).ServiceType)
    End Sub

    <Fact>
    Public Sub AccountInformationShowsTheLoggedInAccount()
        Dim user = Host.Account()
        Dim info As New Dictionary(Of String, String)
        Dim opened = Host.Main(Sub(f)
                                   WebFormsV2Host.Menu(f, "mnuSubscriptionInfo")
                                   ' Reloaded waits until the main window has reloaded its forms
                                   ' after the info window closes.
                                   WebFormsV2Host.Reloaded(f)
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmSubscriptionInfo", Function(f)
                                        For Each name In {"lbCustomerID", "lbLastname", "lbEmail", "lbEndDate"}
                                            info(name) = WebFormsV2Host.Find(Of Label)(f, name).Text
                                        Next
                                        Return True
                                    End Function}})
        Assert.Equal({"frmSubscriptionInfo", "frmMain"}, opened)
        Assert.Equal(user.CustomerID, info("lbCustomerID"))
        Assert.Equal("User", info("lbLastname"))
        Assert.Equal(user.Email, info("lbEmail"))
        ' For this account the end-date label shows a count of form results, "30 form results",
        ' not a date.
        Assert.Equal("30 form results", info("lbEndDate"))
    End Sub

    <Fact>
    Public Sub NotifierCountsAndImportsAFormsResultsIntoContacts()
        Dim user = Host.Account()
        ' A V2 form that maps contacts' first and last names.
        Dim form = Host.NewForm(user, "Contact us V2", {WebFormsV2Host.Field("TBL_CONTACT.FIRSTNAME", "First Name"), WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        ' Submits one result with those two values.
        Host.Submit(form, "Vic", "ImportedV2")
        ' CheckServer returns the notifier. Its text turns to "New Data" once a result is waiting.
        Dim notifier = Host.CheckServer()
        Assert.Equal("New Data", notifier.Text)
        Dim item = Host.NotifierItems().Single()
        ' The notifier item shows the form's name with its waiting count: one submission gives
        ' "(1)".
        Assert.Equal("Contact us V2 (1)", item.Text)
        Dim opened = Host.Import(form)
        Dim contact = Act.UI.ActApplication.Instance.ActFramework.Contacts.GetContacts(Nothing).Single(Function(c) c.LastName = "ImportedV2")
        Assert.Equal("Vic", contact.FirstName)
        ' After the import the service has no unimported result left for the form.
        Assert.Empty(Host.Client.GetNonValidationResultsNotAlreadyImported(form.ID, user.APIKey))
        ' The last window listed is the import's summary message.
        Assert.StartsWith("MessageBoxForm|1 Contact was created successfully", opened.Last())
    End Sub
End Class
