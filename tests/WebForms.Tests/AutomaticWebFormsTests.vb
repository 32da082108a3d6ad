' 012 AutomaticWebForms as the launcher joins it, on the web-forms service's stand-in: the account
' (trial login, information), the server check's count of waiting results, importing a form's
' results; then the rules the imports rest on (field map, duplicates, the trial's quota).
Imports Fenmelix.AutomaticWebForms.AutoForms

''' <summary>
''' Every class in the "WebForms" collection shares one WebFormsHost, and xUnit never runs them in
''' parallel, so their accounts and forms build up on the same service.
''' </summary>
<Collection("WebForms")>
Public Class AutomaticWebFormsTests
    Private Const Command As String = "act-ui://com.act/application/menu/tools/Automatic Web Forms"
    Private ReadOnly Host As WebFormsHost

    Public Sub New(ByVal host As WebFormsHost)
        Me.Host = host
    End Sub

    ''' <summary>
    ''' All contacts are fetched and filtered in memory. If no contact has that last name, the list
    ''' is empty.
    ''' </summary>
    Private Shared Function Contacts(ByVal lastName As String) As List(Of Act.Framework.Contacts.Contact)
        Return Act.UI.ActApplication.Instance.ActFramework.Contacts.GetContacts(Nothing).Where(Function(c) c.LastName = lastName).ToList()
    End Function

    <Fact>
    Public Sub TrialLoginRegistersAnAccountAndShowsIt()
        Host.Account(trial:=False)
        Dim info As String = Nothing
        ' The info handler returns True only once its label has text. The expected order shows
        ' registration, its message box and the info window all coming before the main window.
        Dim opened = WebFormsHost.Answer(Sub() Host.App.RunCommand(Command), New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmMain", AddressOf WebFormsHost.Loaded},
            {"frmSubscription", Function(f)
                                    WebFormsHost.Find(Of Button)(f, "btnNewUser").PerformClick()
                                    WebFormsHost.Find(Of TextBox)(f, "txtFirstName").Text = "Ann"
                                    WebFormsHost.Find(Of TextBox)(f, "txtLastName").Text = "Trial"
                                    WebFormsHost.Find(Of TextBox)(f, "txtEmail").Text = "ann@example.com"
                                    WebFormsHost.Find(Of Button)(f, "btnRegister").PerformClick()
                                    Return True
                                End Function},
            {"frmSubscriptionInfo", Function(f)
                                        info = WebFormsHost.Find(Of Label)(f, "lbInfo").Text
                                        Return info <> ""
                                    End Function}})
        Assert.Equal({"frmSubscription", "MessageBoxForm|You are now registered.", "frmSubscriptionInfo", "frmMain"}, opened)
        Assert.Contains("Name: Ann Trial", info)
        Assert.Contains("Subscription: Trial", info)
        Dim account = Host.Service.Accounts.Single(Function(a) a.Email = "ann@example.com")
        ' The CustomerID kept in the settings must match the ID the service gave the new account.
        Assert.Equal(account.CustomerID, CStr(WebFormsHost.Settings.GetValue("CustomerID")))
        ' The CustomerUser the plugin keeps must have service type "T".
        Assert.Equal("T", CType(WebFormsHost.Member("Plugin", "CustomerUser"), CustomerUser).ServiceType)
    End Sub

    <Fact>
    Public Sub ServerCheckCountsTheResultsWaitingForImport()
        Dim user = Host.Account()
        Dim form = Host.NewForm(user, "Newsletter signup", {WebFormsHost.Field("TBL_CONTACT.LASTNAME", "Last Name")})
        Host.Submit(form, "Waiting1")
        Host.Submit(form, "Waiting2")
        ' Two waiting submissions must show as "(2)" after the form's name and as "2 Form Results"
        ' in its drop-down.
        Dim notifier = Host.CheckServer()
        Assert.Equal("New Data", notifier.Text)
        Dim item = Host.NotifierItems().Single()
        Assert.Equal("Newsletter signup (2)", item.Text)
        Assert.Equal("2 Form Results", item.DropDownItems(0).Text)
    End Sub

    <Fact>
    Public Sub ServerCheckChangesTheNotifierOnTheWindowThread()
        Host.Account()
        Dim notifier = CType(WebFormsHost.Member("Plugin", "NewNotifier"), Label)
        ' The host shows the notifier on its menu bar, which the stand-in keeps hidden: its window is
        ' made here, on the window thread, as showing it there does.
        Dim made As IntPtr = notifier.Handle
        ' A concurrent bag is used because TextChanged could be raised from any thread. The test
        ' then checks that it never was.
        Dim threads As New Concurrent.ConcurrentBag(Of Integer)
        Dim changed As EventHandler = Sub() threads.Add(Threading.Thread.CurrentThread.ManagedThreadId)
        AddHandler notifier.TextChanged, changed
        Try
            Host.CheckServer()
        Finally
            RemoveHandler notifier.TextChanged, changed
        End Try
        ' Every text change must come from the thread that made the label's handle, which is this
        ' test's thread.
        Assert.Equal({Threading.Thread.CurrentThread.ManagedThreadId}, threads.Distinct())
    End Sub

    <Fact>
    Public Sub NotifierImportsAFormsResultsIntoContacts()
        Dim user = Host.Account()
        Dim form = Host.NewForm(user, "Contact us", {WebFormsHost.Field("TBL_CONTACT.FIRSTNAME", "First Name"), WebFormsHost.Field("TBL_CONTACT.LASTNAME", "Last Name"), WebFormsHost.Field("TBL_CONTACT.EMAIL", "E-mail", TypeOfField.Email)})
        Host.Submit(form, "Imma", "Imported", "imma@example.com")
        Host.CheckServer()
        ' Clicking the drop-down entry imports the results. The progress window is answered by
        ' Ended.
        Dim opened = WebFormsHost.Answer(Sub() Host.NotifierItems().Single().DropDownItems(0).PerformClick(), New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmImportResultsPB", AddressOf WebFormsHost.Ended}})
        Dim contact = Contacts("Imported").Single()
        Assert.Equal("Imma", contact.FirstName)
        Assert.Equal("imma@example.com", CStr(contact.Fields("TBL_CONTACT.EMAIL", True)))
        ' After the import, the service must report no results still waiting for this form.
        Assert.Empty(Host.Client.GetNonValidationResultsNotAlreadyImported(form.ID, user.APIKey))
        Assert.Equal("MessageBoxForm|1 ACT! record was created successfully.", opened.Last())
    End Sub

    <Fact>
    Public Sub ARequestTheWindowThreadWaitsForComesBackWhileItsConnectionIsBusy()
        ' A request begun on the launcher's window thread, which then blocks until the answer (as a
        ' window's call to the service does), waits inside Mono's HttpWebRequest for the service's one
        ' connection, held by a form's submission still being sent. That step came back to the
        ' context the request was begun on: on Windows Forms' own, the blocked window thread, which
        ' hung until the timeout.
        Dim form = Host.NewForm(Host.Account(), "Busy", {WebFormsHost.Field("FirstName", "First Name")})
        Dim url = WebFormsHost.Server.Url & "/form.aspx?ID=" & form.ID
        Dim point = Net.ServicePointManager.FindServicePoint(New Uri(url))
        Dim limit = point.ConnectionLimit
        ' A limit of one connection makes the window thread's request queue behind the unfinished
        ' POST. The old limit is put back in Finally.
        point.ConnectionLimit = 1
        Try
            Dim busy = CType(Net.WebRequest.Create(url), Net.HttpWebRequest)
            busy.Method = "POST"
            busy.ContentType = "application/x-www-form-urlencoded"
            ' The declared length is 6 bytes, but only 3 ("f0=") are written at first, so the
            ' request keeps the connection busy.
            busy.ContentLength = 6
            Dim body = busy.GetRequestStream()
            body.Write(Text.Encoding.ASCII.GetBytes("f0="), 0, 3)
            ' After 500 ms the task writes the other 3 bytes (3 + 3 = 6), closes the body and
            ' reads the response, which frees the connection.
            Dim sent = Threading.Tasks.Task.Run(Sub()
                                                    Threading.Thread.Sleep(500)
                                                    body.Write(Text.Encoding.ASCII.GetBytes("Ann"), 0, 3)
                                                    body.Close()
                                                    busy.GetResponse().Close()
                                                End Sub)
            Dim page As Net.WebResponse = Nothing
            WebFormsHost.OnWindowThread(Sub()
                                            Dim request = Net.WebRequest.Create(url)
                                            Dim answer = request.BeginGetResponse(Nothing, Nothing)
                                            ' The request waits up to 10 seconds. On a timeout,
                                            ' page stays Nothing and the NotNull assertion fails.
                                            If answer.AsyncWaitHandle.WaitOne(10000) Then page = request.EndGetResponse(answer)
                                        End Sub)
            Assert.NotNull(page)
            page.Close()
            ' Waiting on the task surfaces any exception from the POST.
            sent.Wait()
        Finally
            point.ConnectionLimit = limit
        End Try
    End Sub
End Class
