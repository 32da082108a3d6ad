' 013's rules on the web-forms service's stand-in: the unattended automatic import left to paid
' accounts (written to its log), and the BeyondTrust settings refused once its add-on subscription has expired.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

<Collection("WebFormsV2")>
Public Class RuleTests
    Private ReadOnly Host As WebFormsV2Host

    Public Sub New(ByVal host As WebFormsV2Host)
        Me.Host = host
    End Sub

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
        Assert.Equal("Automatic V2 (1)", Host.NotifierItems().Single().Text)
        Assert.Empty(Contacts("AutomaticV2"))
        Host.Paid(user)
        Host.CheckServer()
        Assert.Equal("Ava", Contacts("AutomaticV2").Single().FirstName)
        Assert.Empty(Host.NotifierItems())
        Assert.Empty(Host.Client.GetNonValidationResultsNotAlreadyImported(form.ID, user.APIKey))
        Dim log = CStr(CObj(WebFormsV2Host.Member("Plugin", "ThisAddon")).DataFolder) & "\AutomaticImportsLog_" & Now.ToString("dd") & ".txt"
        Assert.Contains("Automatic V2", IO.File.ReadAllText(log))
    End Sub

    <Fact>
    Public Sub BeyondTrustSettingsAreRefusedOnceItsAddonExpired()
        Dim user = Host.Account()
        Host.Service.MakeAddonPaid(user.CustomerID, "B", Now.Date.AddDays(-1))
        Dim opened = Host.Main(Sub(f) WebFormsV2Host.Menu(f, "mnuBeyondTrustSettings"))
        Assert.Equal({"MessageBoxForm|Your BeyondTrust Add-on service expired on " & Now.Date.AddDays(-1).ToShortDateString(), "frmMain"}, opened)
    End Sub
End Class
