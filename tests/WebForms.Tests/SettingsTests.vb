' 012's windows that keep a form's settings on the web-forms service's stand-in, and what the
' service does with them: validation settings and records uploaded for pre-filled validation forms
' (their submissions updating the records they validate, asked or directly), the ticket number
' and the e-mail to the submitter (the service's triggers, for Pro accounts); resetting import data
' so that imported results are imported again; and the account's windows (buying or extending with
' a transaction code is refused, the about box).
Imports Fenmelix.AutomaticWebForms.AutoForms
Imports Act.Framework.Contacts

''' <summary>
''' Tests in this collection share one WebFormsHost, which is created once and passed to the
''' constructor, so xUnit runs them one after another and never side by side.
''' </summary>
<Collection("WebForms")>
Public Class SettingsTests
    ''' <summary>
    ''' The host holds global state between tests: the logged-in account and the current contact.
    ''' Each test therefore begins with Host.Account, which replaces the previous test's account.
    ''' </summary>
    Private ReadOnly Host As WebFormsHost

    Public Sub New(ByVal host As WebFormsHost)
        Me.Host = host
    End Sub

    ''' <summary>
    ''' Contacts are created here before a submission and read here after Host.Import, to check what
    ''' the import wrote into them.
    ''' </summary>
    Private Shared ReadOnly Property Framework As Act.Framework.ActFramework
        Get
            Return Act.UI.ActApplication.Instance.ActFramework
        End Get
    End Property

    ''' <summary>
    ''' The order of the fields sets their posted names, because Submit numbers values by position:
    ''' first name is f0, last name is f1 and e-mail is f2. WebFormsHost.Field gives every field a
    ''' length of 64.
    ''' </summary>
    Private Function ContactForm(ByVal user As CustomerUser, ByVal name As String) As AutoForm
        Return Host.NewForm(user, name, {WebFormsHost.Field("TBL_CONTACT.FIRSTNAME", "First Name"), WebFormsHost.Field("TBL_CONTACT.LASTNAME", "Last Name"), WebFormsHost.Field("TBL_CONTACT.EMAIL", "E-mail", TypeOfField.Email)})
    End Function

    ''' <summary>
    ''' Appends the first six hex digits of a new GUID ("N" format has 32). For example, "Valid"
    ''' becomes "Valid" plus six digits. Tests share one database, so this lets the later Single
    ''' lookups by last name find exactly one contact.
    ''' </summary>
    Private Shared Function Unique(ByVal name As String) As String
        Return name & Guid.NewGuid().ToString("N").Substring(0, 6)
    End Function

    ''' <summary>
    ''' Returns True so that an answer can end with Return Click(...), which tells Answer the window
    ''' has been handled. If the button is not found exactly once, Find throws; Answer catches this
    ''' and rethrows it after the command ends.
    ''' </summary>
    Private Shared Function Click(ByVal f As Form, ByVal button As String) As Boolean
        WebFormsHost.Find(Of Button)(f, button).PerformClick()
        Return True
    End Function

    ''' <summary>Selects the field of a field list (the add-on's lists of host fields) by its real name.</summary>
    Private Shared Sub SelectField(ByVal list As ComboBox, ByVal name As String)
        ' Single throws when no descriptor, or more than one, has this real name. Setting
        ' SelectedItem changes the selection as a user's pick would, so the window reacts to it.
        list.SelectedItem = list.Items.OfType(Of Act.Framework.ComponentModel.DBFieldDescriptor)().Single(Function(d) d.Name = name)
    End Sub

    <Fact>
    Public Sub ValidationRecordsAreUploadedAndTheirSubmissionsUpdateThem()
        Dim user = Host.Account()
        Dim form = ContactForm(user, "Check your details")
        Dim last = Unique("Valid")
        ' The contact starts with an old e-mail address. The submission later replaces it, and the
        ' validation link is written into its website field.
        Dim contact = Framework.Contacts.CreateContact()
        contact.Fields("TBL_CONTACT.FIRSTNAME", True) = "Vera"
        contact.Fields("TBL_CONTACT.LASTNAME", True) = last
        contact.Fields("TBL_CONTACT.EMAIL", True) = "old@example.com"
        contact.Update()
        ' The upload below is expected to be this contact; RecordID is checked against its ID.
        Host.App.ApplicationState.CurrentContact = contact
        ' The steps run on the main window once it has loaded its forms. Each menu click opens a
        ' modal window, answered by the dictionary entry for its type name. The result lists
        ' windows in the order they were answered, with each message box given together with its
        ' text.
        Dim opened = Host.Main(Sub(f)
                                   WebFormsHost.SelectForm(f, "Check your details")
                                   WebFormsHost.Menu(f, "mnuValidationSettings")
                                   WebFormsHost.Menu(f, "mnuUploadRecords")
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmValidationSettings", Function(f)
                                          Dim urlField = WebFormsHost.Find(Of ComboBox)(f, "cboValidationURLField")
                                          ' A field too short for the validation link is refused.
                                          SelectField(urlField, "TBL_CONTACT.JOBTITLE")
                                          ' The website field is accepted. OK then saves the
                                          ' settings on the service.
                                          SelectField(urlField, "TBL_CONTACT.WEBSITE")
                                          Return Click(f, "btnOK")
                                      End Function},
            {"frmUploadRecords", Function(f) Click(f, "btnOK")}})
        ' Answer always takes the topmost modal window first. So each message box is listed before
        ' the window that raised it, and frmMain comes last, closed with Cancel after the steps.
        Assert.Equal({"MessageBoxForm|This field is 64 character long. This is not enough. Either select another field or modify the field definition in ACT!",
                      "MessageBoxForm|Your validation settings have been successfully updated on AutomaticWebForms.com server!", "frmValidationSettings",
                      "MessageBoxForm|Record uploaded successfully!", "frmUploadRecords", "frmMain"}, opened)
        Dim link = CStr(contact.Fields("TBL_CONTACT.WEBSITE", True))
        ' Everything after "&Validating=" in the link is the validation ID. For example, a link
        ' ending "&Validating=abc" gives "abc".
        Dim validating = link.Substring(link.IndexOf("&Validating=") + "&Validating=".Length)
        Dim upload = Host.Service.Uploads.Single(Function(u) u.ValidationID = validating)
        Assert.Equal(contact.ID.ToString(), upload.RecordID)
        ' The validation form's page shows the record's values; the submission corrects them.
        Dim page = Host.Page(form.ID & "&Validating=" & validating)
        Assert.Contains("old@example.com", page)
        ' The query carries the validation ID, so this post is stored as a validation result for
        ' the uploaded record, not as a new submission.
        Host.Post(form.ID & "&Validating=" & validating, New KeyValuePair(Of String, String)("f0", "Vera"), New KeyValuePair(Of String, String)("f1", last), New KeyValuePair(Of String, String)("f2", "new@example.com"))
        ' frmDetailsAndMergeOptions asks how to apply the result; Import All applies it to the
        ' existing contact.
        Dim imported = Host.Import(form, New Dictionary(Of String, Func(Of Form, Boolean)) From {{"frmDetailsAndMergeOptions", Function(f) Click(f, "btnImportAll")}})
        Assert.Contains("frmDetailsAndMergeOptions", imported)
        Dim updated = Framework.Contacts.GetContacts(Nothing).Where(Function(c) c.LastName = last).Single()
        Assert.Equal("new@example.com", CStr(updated.Fields("TBL_CONTACT.EMAIL", True)))
        ' Nothing waits any more, because the import marked the validation result as imported.
        Assert.Empty(Host.Client.GetValidationResultsNotAlreadyImported(form.ID, user.APIKey))
    End Sub

    <Fact>
    Public Sub ValidationResultsToImportDirectlyUpdateTheirRecordsWithoutAsking()
        Dim user = Host.Account()
        Dim form = ContactForm(user, Unique("Direct validation "))
        Dim last = Unique("Direct")
        Dim contact = Framework.Contacts.CreateContact()
        contact.Fields("TBL_CONTACT.LASTNAME", True) = last
        contact.Fields("TBL_CONTACT.EMAIL", True) = "before@example.com"
        contact.Update()
        ' The settings are written through the client rather than the window.
        ' ValidationImportDirectly is set, so results are applied without asking.
        Host.Client.SetValidationSettings(form.ID, user.APIKey, New ValidationSettings With {.FormID = form.ID, .Data = New ValidationSettingsData With {.ValidationURLField = "TBL_CONTACT.WEBSITE", .ValidationImportDirectly = True}})
        ' The returned upload carries the validation ID that the post below uses.
        Dim upload = Host.Client.UploadRecord(New ValidationData With {.RecordID = contact.ID.ToString()}, user.APIKey, form.ID)
        Host.Post(form.ID & "&Validating=" & upload.ValidationID, New KeyValuePair(Of String, String)("f0", "Dora"), New KeyValuePair(Of String, String)("f1", last), New KeyValuePair(Of String, String)("f2", "after@example.com"))
        Dim opened = Host.Import(form)
        ' With direct import, no merge window opens at all.
        Assert.DoesNotContain("frmDetailsAndMergeOptions", opened)
        Dim updated = Framework.Contacts.GetContacts(Nothing).Where(Function(c) c.LastName = last).Single()
        Assert.Equal("after@example.com", CStr(updated.Fields("TBL_CONTACT.EMAIL", True)))
        ' The first name, empty before, also takes the submitted value.
        Assert.Equal("Dora", updated.FirstName)
        Assert.Empty(Host.Client.GetValidationResultsNotAlreadyImported(form.ID, user.APIKey))
    End Sub

    <Fact>
    Public Sub TicketNumbersOfAProAccountNumberTheSubmissionsIntoTheirField()
        ' Service type B is the Pro account that the ticket-number trigger needs; compare the
        ' trial refused in ATrialIsRefusedTheProTriggers.
        Dim user = Host.Paid(Host.Account(), "B")
        Dim form = ContactForm(user, "Support request")
        Dim opened = Host.Main(Sub(f)
                                   WebFormsHost.SelectForm(f, "Support request")
                                   WebFormsHost.Menu(f, "mnuTicketNumber")
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmTicketNumber", Function(f)
                                    WebFormsHost.Find(Of CheckBox)(f, "chkTicketNumber").Checked = True
                                    WebFormsHost.Find(Of TextBox)(f, "txtNextNumber").Text = "100"
                                    WebFormsHost.Find(Of TextBox)(f, "txtSyntax").Text = "T-[#]"
                                    ' The ticket numbers are written into CUST_RECORD_ID of each
                                    ' imported contact.
                                    SelectField(WebFormsHost.Find(Of ComboBox)(f, "cboTargetField"), "TBL_CONTACT.CUST_RECORD_ID")
                                    Return Click(f, "btnOK")
                                End Function}})
        Assert.Equal({"MessageBoxForm|Your ticket number settings have been successfully updated on submissions.example server!", "frmTicketNumber", "frmMain"}, opened)
        ' The syntax "T-[#]" with next number 100 numbers submissions in the order they arrive:
        ' Tom gets T-100 and Tina gets T-101.
        Dim first = Unique("Ticket"), second = Unique("Ticket")
        Host.Submit(form, "Tom", first, "tom@example.com")
        Host.Submit(form, "Tina", second, "tina@example.com")
        Host.Import(form)
        ' Looks up the only contact with the given last name and reads its ticket field.
        Dim number = Function(last As String) CStr(Framework.Contacts.GetContacts(Nothing).Single(Function(c) c.LastName = last).Fields("TBL_CONTACT.CUST_RECORD_ID", True))
        Assert.Equal("T-100", number(first))
        Assert.Equal("T-101", number(second))
    End Sub

    <Fact>
    Public Sub ATrialIsRefusedTheProTriggers()
        Dim user = Host.Account()
        ContactForm(user, "Trial form")
        Dim opened = Host.Main(Sub(f)
                                   WebFormsHost.SelectForm(f, "Trial form")
                                   WebFormsHost.Menu(f, "mnuTicketNumber")
                                   WebFormsHost.Menu(f, "mnuEmailToSubmitter")
                               End Sub)
        ' Without Paid the account stays a trial. Each menu click shows the same refusal message
        ' box, and no settings window opens.
        Assert.Equal({"MessageBoxForm|This feature requires a subscription to our Pro plan!", "MessageBoxForm|This feature requires a subscription to our Pro plan!", "frmMain"}, opened)
    End Sub

    <Fact>
    Public Sub TheServiceSendsTheSubmitterTheEMailWrittenInItsWindow()
        Dim user = Host.Paid(Host.Account(), "B")
        Dim form = ContactForm(user, "Newsletter")
        Dim opened = Host.Main(Sub(f)
                                   WebFormsHost.SelectForm(f, "Newsletter")
                                   WebFormsHost.Menu(f, "mnuEmailToSubmitter")
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmEmailToSubmitter", Function(f)
                                        WebFormsHost.Find(Of CheckBox)(f, "chkEmailActive").Checked = True
                                        WebFormsHost.Find(Of TextBox)(f, "txtFrom").Text = "news@example.com"
                                        ' Each edit button opens frmEmailEditor, which is answered
                                        ' by its own entry before this window continues.
                                        Click(f, "btnEditSubject")
                                        Click(f, "btnEditMessage")
                                        Return Click(f, "btnOK")
                                    End Function},
            {"frmEmailEditor", Function(f)
                                   Dim syntax = WebFormsHost.Find(Of RichTextBox)(f, "txtSyntax")
                                   ' The editor's caption tells the subject apart from the
                                   ' message. Placeholders take the submitted values, and "|"
                                   ' becomes a line break. For example, "Welcome [First Name]"
                                   ' with Sue gives "Welcome Sue".
                                   syntax.Text = If(f.Text.Contains("Subject"), "Welcome [First Name]", "Dear [First Name] [Last Name],|thank you.")
                                   Return Click(f, "btnOK")
                               End Function}})
        Assert.Equal({"frmEmailEditor", "frmEmailEditor", "MessageBoxForm|Your e-mail to subscriber settings have been successfully updated on service.example server!", "frmEmailToSubmitter", "frmMain"}, opened)
        Host.Submit(form, "Sue", "Sender", "sue@example.com")
        Dim mail = Host.Service.Outbox.Single(Function(m) m.To = "sue@example.com")
        Assert.Equal("news@example.com", mail.From)
        Assert.Equal("Welcome Sue", mail.Subject)
        Assert.Equal("Dear Sue Sender," & vbCrLf & "thank you.", mail.Body)
    End Sub

    <Fact>
    Public Sub ResetImportDataMarksASessionsResultsForImportAgain()
        Dim user = Host.Account()
        Dim form = ContactForm(user, "Reset form")
        Dim last = Unique("Reset")
        Host.Submit(form, "Rita", last, "rita@example.com")
        Host.Import(form)
        ' After the import, no ordinary results wait to be imported.
        Assert.Empty(Host.Client.GetNonValidationResultsNotAlreadyImported(form.ID, user.APIKey))
        Dim opened = Host.Main(Sub(f)
                                   WebFormsHost.SelectForm(f, "Reset form")
                                   WebFormsHost.Menu(f, "mnuResetImportData")
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmResetImportData", Function(f)
                                       Dim sessions = WebFormsHost.Find(Of DataGridView)(f, "dg")
                                       ' The session list may still be empty. Returning False
                                       ' makes Answer ask again on a later tick instead of closing
                                       ' the window.
                                       If sessions.Rows.Count = 0 Then Return False
                                       ' Viewing the first session opens frmImportedRecords, which
                                       ' lists that session's results.
                                       sessions.Rows(0).Selected = True
                                       Click(f, "btnView")
                                       Return Click(f, "btnClose")
                                   End Function},
            {"frmImportedRecords", Function(f)
                                       For Each item As ListViewItem In WebFormsHost.Find(Of ListView)(f, "lvw").Items
                                           ' Every checked result is marked for import again when
                                           ' OK is clicked; the message box then reports the
                                           ' count, here one.
                                           item.Checked = True
                                       Next
                                       Return Click(f, "btnOK")
                                   End Function}})
        Assert.Equal({"frmImportedRecords", "MessageBoxForm|1 form result has been added to the list of form results to be imported.", "frmResetImportData", "frmMain"}, opened)
        ' Exactly one result waits again, so the next import would bring it in a second time.
        Assert.Single(Host.Client.GetNonValidationResultsNotAlreadyImported(form.ID, user.APIKey))
    End Sub

    <Fact>
    Public Sub BuyingOrExtendingWithATransactionCodeIsRefused()
        Dim user = Host.Account()
        ContactForm(user, "Any form")
        ' The same answer serves both the buy and the extend window: it enters a code and clicks
        ' OK, and the service refuses the code.
        Dim code = Function(f As Form)
                       WebFormsHost.Find(Of TextBox)(f, "txtTransactionCode").Text = "TX-1"
                       Return Click(f, "btnOK")
                   End Function
        Dim opened = Host.Main(Sub(f) WebFormsHost.Menu(f, "mnuSubscribe"), New Dictionary(Of String, Func(Of Form, Boolean)) From {{"frmBuySubscription", code}})
        Assert.Equal({"frmBuySubscription", "MessageBoxForm|The transaction code is not valid.", "frmMain"}, opened)
        ' The account's service type stays "T" after the refused purchase.
        Assert.Equal("T", Host.Client.GetUser(user.CustomerID, user.APIKey).ServiceType)
        ' The account is made paid, with service type A, before the extend window is tried.
        Host.Paid(user)
        opened = Host.Main(Sub(f) WebFormsHost.Menu(f, "mnuExtend"), New Dictionary(Of String, Func(Of Form, Boolean)) From {{"frmExtendSubscription", code}})
        Assert.Equal({"frmExtendSubscription", "MessageBoxForm|The transaction code is not valid.", "frmMain"}, opened)
    End Sub

    <Fact>
    Public Sub TheAboutBoxShowsTheAddOn()
        Host.Account()
        ' The title is read inside the answer, while the About window is still open and before
        ' Answer closes it.
        Dim title As String = Nothing
        Dim opened = Host.Main(Sub(f) WebFormsHost.Menu(f, "mnuAbout"), New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"FormAboutFree", Function(f)
                                  title = WebFormsHost.Find(Of Label)(f, "lblAddonTitle").Text
                                  Return True
                              End Function}})
        Assert.Equal({"FormAboutFree", "frmMain"}, opened)
        Assert.Equal("Automatic Web Forms", title)
    End Sub
End Class
