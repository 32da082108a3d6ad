' 013's main window's account and help items: the About box, the online help and the signed GDPR
' contract opened in the browser, the GDPR button shown while the declaration is missing; then
' their rules: buying (a trial) or extending (a paid account) a subscription with a transaction
' code is refused by the service, and only a trial is offered to buy.
' A link that Process.Start opens runs, under Mono, as the program of that name on PATH: a test
' puts one that writes down its name in a folder of its own, first on PATH, so no address is called.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

''' <summary>
''' Joins the WebFormsV2 xUnit collection, so these tests never run in parallel with the other
''' classes in it. That matters because Browsed rewrites the process-wide PATH, and some tests force
''' Plugin members that every test reads.
''' </summary>
<Collection("WebFormsV2")>
Public Class AccountMenuTests
    ''' <summary>
    ''' This is the host given by the constructor. Every test goes through it to sign in an account,
    ''' open the main window and reach the service's client.
    ''' </summary>
    Private ReadOnly Host As WebFormsV2Host

    Public Sub New(ByVal host As WebFormsV2Host)
        Me.Host = host
    End Sub

    ''' <summary>Runs the steps with a program standing for the browser at the link's place on PATH;
    ''' returns the link it was run as, Nothing if it wasn't run within 5 s.</summary>
    Private Shared Function Browsed(ByVal link As String, ByVal steps As Action) As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "browser-" & Guid.NewGuid().ToString("N"))
        Dim log = IO.Path.Combine(folder, "opened.txt")
        Dim program = folder & "/" & link
        ' Creates every folder down to the program's parent, because the link's segments are
        ' nested directories that do not exist yet.
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(program))
        ' The script writes $0 into the log. $0 is the path the shell was started as, which is the
        ' folder on PATH followed by the link. The single quotes keep a temp path with spaces in
        ' one piece.
        IO.File.WriteAllText(program, "#!/bin/sh" & vbLf & "echo ""$0"" > '" & log & "'" & vbLf)
        ' Marks the script executable. WaitForExit makes sure chmod has finished before the steps
        ' can try to run the script.
        Process.Start("chmod", "+x '" & program & "'").WaitForExit()
        Dim path = Environment.GetEnvironmentVariable("PATH")
        ' Putting the folder first on PATH makes its program found before any real one of that
        ' name. The old value is kept so Finally can restore it.
        Environment.SetEnvironmentVariable("PATH", folder & IO.Path.PathSeparator & path)
        Try
            steps()
            Dim limit = Date.Now.AddSeconds(5)
            Do While Not (IO.File.Exists(log) AndAlso New IO.FileInfo(log).Length > 0) AndAlso Date.Now < limit
                Threading.Thread.Sleep(50)
            Loop
            ' If no log appeared, the result is Nothing. Otherwise Substring drops the folder and
            ' its "/" (folder length + 1 characters), leaving only the name the program was run
            ' as, which is the link.
            Return If(IO.File.Exists(log), IO.File.ReadAllText(log).Trim().Substring(folder.Length + 1), Nothing)
        Finally
            ' Finally restores PATH and deletes the folder even when the steps throw, so later
            ' tests start from the real PATH.
            Environment.SetEnvironmentVariable("PATH", path)
            IO.Directory.Delete(folder, True)
        End Try
    End Function

    Private Shared Function Code(ByVal f As Form) As Boolean
        WebFormsV2Host.Find(Of TextBox)(f, "txtTransactionCode").Text = "TX-1"
        WebFormsV2Host.Find(Of Button)(f, "btnOK").PerformClick()
        Return True
    End Function

    <Fact>
    Public Sub TheAboutBoxShowsTheAddOn()
        ' Every test signs in an account before opening the main window.
        Host.Account()
        Dim title As String = Nothing
        Dim opened = Host.Main(Sub(f) WebFormsV2Host.Menu(f, "mnuAbout"), New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"FormAboutFree", Function(f)
                                  title = WebFormsV2Host.Find(Of Label)(f, "lblAddonTitle").Text
                                  Return True
                              End Function}})
        ' Judging by the expected lists, a dialog is named before the window that showed it, and
        ' the main window comes last.
        Assert.Equal({"FormAboutFree", "frmMain"}, opened)
        ' The title is captured by the About box's handler from its add-on title label while the
        ' box is open.
        Assert.Equal("Automatic Web Forms II", title)
    End Sub

    <Fact>
    Public Sub OnlineHelpOpensTheSupportPage()
        Host.Account()
        Dim opened As List(Of String) = Nothing
        Dim link = Browsed("http://www.formsvendor.example/support.htm", Sub() opened = Host.Main(Sub(f) WebFormsV2Host.Menu(f, "mnuOnlineHelp")))
        ' Online help shows no window of the program, only the link run as an external program.
        Assert.Equal({"frmMain"}, opened)
        Assert.Equal("http://www.formsvendor.example/support.htm", link)
    End Sub

    <Fact>
    Public Sub TheSignedGdprContractIsDownloaded()
        Dim user = Host.Account()
        ' Registers an EU-based declaration so the service holds a contract for this account. The
        ' contract path it returns is appended to the site root to build the link the menu should
        ' open.
        Assert.True(Host.Client.RegisterGDPRInEU(user.APIKey, user.CustomerID, New GdprDeclarationDetails With {.BasedInEU = True, .Country = "France"}))
        Dim contract = Host.Client.GetGdprDeclarationDetails(user).Contract
        Dim offered As Boolean
        Dim link = Browsed("https://www.formsvendor.example/" & contract, Sub() Host.Main(Sub(f)
                                                                                           ' Enabled is read before the click, to check that
                                                                                           ' the download item is offered once a contract
                                                                                           ' exists.
                                                                                           offered = CType(WebFormsV2Host.Field(f, "mnuDownloadGDPR"), MenuItem).Enabled
                                                                                           WebFormsV2Host.Menu(f, "mnuDownloadGDPR")
                                                                                       End Sub))
        Assert.True(offered)
        ' The expected link is built from the customer ID, so it also checks the contract name the
        ' service assigned.
        Assert.Equal("https://www.formsvendor.example/contracts/GDPR_" & user.CustomerID & ".pdf", link)
    End Sub

    <Fact>
    Public Sub TheGdprButtonLeadsToTheMissingDeclarationAndGoesOnceDeclared()
        Dim user = Host.Account()
        ' Keeps Plugin's CurrentGDPRStatus for the Finally block. The enum type is taken from this
        ' saved value, so the test needs no reference to that type.
        Dim previous = WebFormsV2Host.Member("Plugin", "CurrentGDPRStatus")
        ' Forces the status named MissingTolerated. Under it the test expects the GDPR button to
        ' be visible and the status bar to show the declaration deadline.
        WebFormsV2Host.SetMember("Plugin", "CurrentGDPRStatus", [Enum].Parse(previous.GetType(), "MissingTolerated"))
        Dim shown, hidden As Boolean, status As String = Nothing
        Dim opened As List(Of String)
        Try
            opened = Host.Main(Sub(f)
                                   Dim button = WebFormsV2Host.Find(Of Button)(f, "btnGDPRDeclaration")
                                   shown = button.Visible
                                   ' ToolStripStatusLabel is a ToolStripItem, not a Control, so it
                                   ' is reached through Field rather than Find.
                                   status = CType(WebFormsV2Host.Field(f, "ToolStripStatusLabel1"), ToolStripStatusLabel).Text
                                   button.PerformClick()
                                   ' Visible is read after the click, once the declaration dialog
                                   ' has been answered, to show that the button goes away.
                                   hidden = Not button.Visible
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {{"frmGDPRDeclaration", AddressOf DeclaringOutsideTheEu}})
        Finally
            ' The forced status is restored in Finally so a failing run doesn't leave it set for
            ' the next test.
            WebFormsV2Host.SetMember("Plugin", "CurrentGDPRStatus", previous)
        End Try
        Assert.Equal({"MessageBoxForm|Your GDPR declaration has been recorded on declaration-server.example server.", "frmGDPRDeclaration", "frmMain"}, opened)
        Assert.True(shown)
        ' The expected text formats the account's GDPRLimit as a long date in the current culture.
        Assert.Equal(String.Format("You have until {0} to complete your GDPR declaration.", user.GDPRLimit.ToLongDateString()), status)
        Assert.True(hidden)
        ' DeclaringOutsideTheEu typed "Declared txtCountry" into the country box, so finding it on
        ' the service shows the dialog's values were submitted.
        Assert.Equal("Declared txtCountry", Host.Client.GetGdprDeclarationDetails(user).Country)
    End Sub

    ''' <summary>Walks the GDPR declaration's pages outside the EU and submits it.</summary>
    Private Shared Function DeclaringOutsideTheEu(ByVal f As Form) As Boolean
        ' A small lambda for the wizard's Next button, which is pressed once per page.
        Dim nextPage = Sub() WebFormsV2Host.Find(Of Button)(f, "btnNext").PerformClick()
        ' The first Next leaves the opening page; the next page holds the two "No" answers.
        nextPage()
        WebFormsV2Host.Find(Of CheckBox)(f, "chkNoBusinessEU").Checked = True
        WebFormsV2Host.Find(Of CheckBox)(f, "chkNoProcessEU").Checked = True
        nextPage()
        ' Each text box gets "Declared " followed by its own name, so a stored value shows which
        ' box it came from.
        For Each name In {"txtFirstname", "txtLastname", "txtCompany", "txtAddress1", "txtAddress2", "txtCountry", "txtEmail", "txtPhone"}
            WebFormsV2Host.Find(Of TextBox)(f, name).Text = "Declared " & name
        Next
        ' The last Next submits the declaration.
        nextPage()
        Return True
    End Function

    <Fact>
    Public Sub BuyingASubscriptionWithATransactionCodeIsRefused()
        Dim user = Host.Account()
        Dim extendOffered, buyOffered As Boolean
        Dim opened = Host.Main(Sub(f)
                                   ' Read before the click: a trial account must not be offered an
                                   ' extension.
                                   extendOffered = CType(WebFormsV2Host.Field(f, "mnuExtend"), MenuItem).Visible
                                   WebFormsV2Host.Menu(f, "mnuSubscribe")
                                   ' Read after the refused purchase: the buy item is still
                                   ' offered.
                                   buyOffered = CType(WebFormsV2Host.Field(f, "mnuSubscribe"), MenuItem).Visible
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {{"frmBuySubscription", AddressOf Code}})
        Assert.Equal({"frmBuySubscription", "MessageBoxForm|The transaction code is not valid.", "frmMain"}, opened)
        Assert.False(extendOffered)
        Assert.True(buyOffered)
        ' The service type is still "T", so the refused code left the trial unchanged.
        Assert.Equal("T", Host.Client.GetUser(user.CustomerID, user.APIKey).ServiceType)
    End Sub

    <Fact>
    Public Sub ExtendingAPaidSubscriptionWithATransactionCodeIsRefused()
        ' Host.Paid turns the new account into a paid one, which the service then returns with a
        ' DateEnd.
        Dim user = Host.Paid(Host.Account())
        Dim buyOffered As Boolean
        Dim opened = Host.Main(Sub(f)
                                   ' A paid account must not be offered a purchase.
                                   buyOffered = CType(WebFormsV2Host.Field(f, "mnuSubscribe"), MenuItem).Visible
                                   WebFormsV2Host.Menu(f, "mnuExtend")
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {{"frmExtendSubscription", AddressOf Code}})
        Assert.Equal({"frmExtendSubscription", "MessageBoxForm|The transaction code is not valid.", "frmMain"}, opened)
        Assert.False(buyOffered)
        ' DateEnd is the same as before the attempt, so the refused extension didn't change the
        ' subscription's end.
        Assert.Equal(user.DateEnd, Host.Client.GetUser(user.CustomerID, user.APIKey).DateEnd)
    End Sub
End Class
