' 013's rules on the web-forms service's stand-in: the unattended automatic import left to paid
' accounts (written to its log; the one match updated, results without one created), the GDPR
' block once an account's time to declare has passed, and the BeyondTrust settings refused once
' its add-on subscription has expired, the import settings' duplicate-check fields offering only
' the fields not yet chosen.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

<Collection("WebFormsV2")>
Public Class RuleTests
    ''' <summary>
    ''' Injected by xUnit for the "WebFormsV2" collection, so accounts, forms and contacts made here
    ''' stay visible to the other tests in that collection.
    ''' </summary>
    Private ReadOnly Host As WebFormsV2Host

    Public Sub New(ByVal host As WebFormsV2Host)
        Me.Host = host
    End Sub

    ''' <summary>
    ''' Loads every contact and filters by last name in memory; the tests use last names of their
    ''' own, so Single() proves exactly one contact was written.
    ''' </summary>
    Private Shared Function Contacts(ByVal lastName As String) As List(Of Act.Framework.Contacts.Contact)
        Return Act.UI.ActApplication.Instance.ActFramework.Contacts.GetContacts(Nothing).Where(Function(c) c.LastName = lastName).ToList()
    End Function

    <Fact>
    Public Sub AutomaticImportIsLeftToTheUserOfATrialAndRunsForAPaidAccount()
        Dim user = Host.Account()
        Dim form = Host.NewForm(user, "Automatic V2", {WebFormsV2Host.Field("TBL_CONTACT.FIRSTNAME", "First Name"), WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        Host.ImportSettings(form, Sub(d) d.IsAutomatic = True)
        Host.Submit(form, "Ava", "AutomaticV2")
        Host.CheckServer()
        ' On a trial account CheckServer only lists the form with its pending count of one, and
        ' nothing is imported.
        Assert.Equal("Automatic V2 (1)", Host.NotifierItems().Single().Text)
        Assert.Empty(Contacts("AutomaticV2"))
        ' The same pending result is imported at the next check once the account is paid, which
        ' clears the notifier and the service's unimported results.
        Host.Paid(user)
        Host.CheckServer()
        Assert.Equal("Ava", Contacts("AutomaticV2").Single().FirstName)
        Assert.Empty(Host.NotifierItems())
        Assert.Empty(Host.Client.GetNonValidationResultsNotAlreadyImported(form.ID, user.APIKey))
        ' The log path is built from the plugin's DataFolder plus the day of the month, read
        ' through reflection.
        Dim log = CStr(CObj(WebFormsV2Host.Member("Plugin", "ThisAddon")).DataFolder) & "\AutomaticImportsLog_" & Now.ToString("dd") & ".txt"
        Assert.Contains("Automatic V2", IO.File.ReadAllText(log))
    End Sub

    <Fact>
    Public Sub AutomaticImportUpdatingTheOneMatchCreatesTheResultsWithoutAMatch()
        Dim user = Host.Paid(Host.Account())
        ' The random suffix keeps the log assertions tied to this form, since the day's log may
        ' hold lines written by other tests.
        Dim form = Host.NewForm(user, "One match automatic " & Guid.NewGuid().ToString("N").Substring(0, 6), {WebFormsV2Host.Field("TBL_CONTACT.FIRSTNAME", "Contact | First Name"), WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Contact | Last Name")})
        Host.ImportSettings(form, Sub(d)
                                      d.IsAutomatic = True
                                      d.DuplicateCheckFields = "Contact | Last Name"
                                      d.DuplicateManagementAction = DuplicateManagementAction.UpdateIfOneMatch
                                  End Sub)
        ' Only the "match" last name gets an existing contact before import, so the two
        ' submissions take different duplicate paths.
        Dim match = "Match" & Guid.NewGuid().ToString("N").Substring(0, 6), fresh = "Fresh" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim old = Act.UI.ActApplication.Instance.ActFramework.Contacts.CreateContact()
        old.Fields("TBL_CONTACT.LASTNAME", True) = match
        old.Update()
        Host.Submit(form, "New", match)
        Host.Submit(form, "Ann", fresh)
        Host.CheckServer()
        ' Single() shows that the existing contact was updated in place, not duplicated.
        Assert.Equal("New", Contacts(match).Single().FirstName)
        Assert.Equal("Ann", Contacts(fresh).Single().FirstName)
        Dim log = IO.File.ReadAllText(CStr(CObj(WebFormsV2Host.Member("Plugin", "ThisAddon")).DataFolder) & "\AutomaticImportsLog_" & Now.ToString("dd") & ".txt")
        Assert.Contains("|" & form.Name & ") : 1 contact records created.", log)
        Assert.Contains("|" & form.Name & ") : 1 records updated.", log)
    End Sub

    <Fact>
    Public Sub GdprBlockStopsImportsOnceTheTimeToDeclareHasPassed()
        Dim user = Host.Account()
        ' Setting the service account's limit to yesterday makes the time to declare already
        ' passed.
        Host.Service.Accounts.Single(Function(a) a.CustomerID = user.CustomerID).GdprLimit = Now.Date.AddDays(-1)
        Dim form = Host.NewForm(user, "Blocked V2", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        Host.Submit(form, "BlockedV2")
        ' The status is read once a session, at the first server check.
        Dim unknown = [Enum].ToObject(WebFormsV2Host.Member("Plugin", "CurrentGDPRStatus").GetType(), 0)
        WebFormsV2Host.SetMember("Plugin", "CurrentGDPRStatus", unknown)
        Try
            ' Answer returns the names of the forms shown, in order.
            Assert.Equal({"frmGDPRBlock", "frmGDPRDeclaration"}, WebFormsV2Host.Answer(Sub() Host.CheckServer()))
            Dim item = Host.NotifierItems().Single()
            ' Clicking the notifier entry hits the same block, so the contact is not created and
            ' the result stays pending on the service.
            Assert.Equal({"frmGDPRBlock", "frmGDPRDeclaration"}, WebFormsV2Host.Answer(Sub() item.DropDownItems(0).PerformClick()))
            Assert.Empty(Contacts("BlockedV2"))
            Assert.Single(Host.Client.GetNonValidationResultsNotAlreadyImported(form.ID, user.APIKey))
        Finally
            WebFormsV2Host.SetMember("Plugin", "CurrentGDPRStatus", unknown)
        End Try
    End Sub

    <Fact>
    Public Sub DuplicateCheckFieldsOfferOnlyTheFieldsNotYetChosen()
        Dim user = Host.Account()
        Dim form = Host.NewForm(user, "Duplicates V2", {WebFormsV2Host.Field("TBL_CONTACT.FIRSTNAME", "First Name"), WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Last Name"), WebFormsV2Host.Field("TBL_CONTACT.EMAIL", "E-mail", TypeOfField.Email)})
        Dim second As String() = Nothing, third As String() = Nothing
        ' Main opens the main form, runs the menu action, and hands each shown form to the handler
        ' registered under its name, returning the shown form names in order.
        Dim opened = Host.Main(Sub(f) WebFormsV2Host.Menu(f, "mnuEditImportSettings"), New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmImportSettings", Function(f)
                                      ' Each duplicate combo lists an empty entry plus the fields
                                      ' not chosen in earlier combos. After "Last Name" the second
                                      ' offers "", "First Name", "E-mail", and after "E-mail" the
                                      ' third offers "", "First Name".
                                      Dim dup = Function(n As Integer) WebFormsV2Host.Find(Of ComboBox)(f, "cboDup" & n)
                                      dup(1).SelectedItem = "Last Name"
                                      second = dup(2).Items.Cast(Of String)().ToArray()
                                      dup(2).SelectedItem = "E-mail"
                                      third = dup(3).Items.Cast(Of String)().ToArray()
                                      WebFormsV2Host.Find(Of Button)(f, "btnOK").PerformClick()
                                      Return True
                                  End Function}})
        Assert.Equal({"frmImportSettings", "frmMain"}, opened)
        Assert.Equal({"", "First Name", "E-mail"}, second)
        Assert.Equal({"", "First Name"}, third)
        ' The chosen fields are saved comma-joined in the order they were picked.
        Assert.Equal("Last Name,E-mail", Host.Client.GetImportSettings(form.ID).Data.DuplicateCheckFields)
    End Sub

    <Fact>
    Public Sub BeyondTrustSettingsAreRefusedOnceItsAddonExpired()
        Dim user = Host.Account()
        ' Registers add-on "B" as paid until yesterday, so it has already expired.
        Host.Service.MakeAddonPaid(user.CustomerID, "B", Now.Date.AddDays(-1))
        Dim opened = Host.Main(Sub(f) WebFormsV2Host.Menu(f, "mnuBeyondTrustSettings"))
        ' Only a message box giving the expiry date appears before control returns to the main
        ' form.
        Assert.Equal({"MessageBoxForm|Your BeyondTrust Add-on service expired on " & Now.Date.AddDays(-1).ToShortDateString(), "frmMain"}, opened)
    End Sub
End Class
