' 013's settings of a form through the windows its main window and wizard open, each saved on the
' web-forms service's stand-in: pages and sections, validation and opt-in settings, the server
' triggers (e-mail to the submitter, internal notification, ticket number), credentials of a private
' form and the next page's options; then the rules they rest on (the Pro plan, a validation field's
' length, the From address, the ticket syntax, a POST variable).
Imports Fenmelix.AutomaticWebFormsV2
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports Fenmelix.ACTExpo
Imports Act.Framework.ComponentModel

''' <summary>
''' Shares the collection with the menu tests, so these tests never run at the same time as them
''' against the same host.
''' </summary>
<Collection("WebFormsV2")>
Public Class FormSettingsTests
    Private ReadOnly Host As WebFormsV2Host

    Public Sub New(ByVal host As WebFormsV2Host)
        Me.Host = host
    End Sub

    Private Shared Function Click(ByVal f As Control, ByVal button As String) As Boolean
        WebFormsV2Host.Find(Of Button)(f, button).PerformClick()
        Return True
    End Function

    ''' <summary>
    ''' Turns a sequence of steps into a window handler that always returns True.
    ''' </summary>
    Private Shared Function Steps(ByVal act As Action(Of Form)) As Func(Of Form, Boolean)
        Return Function(f)
                   act(f)
                   Return True
               End Function
    End Function

    ''' <summary>A contact form of the account: last name, first name, e-mail.</summary>
    Private Function ContactForm(ByVal user As CustomerUser) As AutoFormV2
        ' E-mail is the only field typed Email; the opt-in and e-mail-to-submitter tests expect
        ' "Contact | E-mail" to be picked as the submitter's address without setting it. The three
        ' fields sit at zero-based indexes 0, 1 and 2.
        Return Host.NewForm(user, "Settings V2", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Contact | Last Name"), WebFormsV2Host.Field("TBL_CONTACT.FIRSTNAME", "Contact | First Name"),
            WebFormsV2Host.Field("TBL_CONTACT.EMAIL", "Contact | E-mail", TypeOfField.Email)})
    End Function

    ''' <summary>Opens the window of the main window's menu item on the form and answers the windows as given;
    ''' waits for the server check the add-on starts once its main window has closed (it writes on the
    ''' notifier from its own thread, which must not meet the next window's drawing).</summary>
    Private Function FromMenu(ByVal menu As String, ByVal answers As Dictionary(Of String, Func(Of Form, Boolean))) As List(Of String)
        ' The form is always "Settings V2", so the tests that use FromMenu must create their form
        ' with ContactForm.
        Dim opened = Host.Main(Sub(f)
                                   WebFormsV2Host.SelectForm(f, "Settings V2")
                                   WebFormsV2Host.Menu(f, menu)
                                   WebFormsV2Host.Reloaded(f)
                               End Sub, answers)
        WebFormsV2Host.ChecksEnded()
        Return opened
    End Function

    ''' <summary>Selects the item of a list whose field (a field descriptor or a field of several tables) has the name.</summary>
    Private Shared Sub Choose(ByVal list As ComboBox, ByVal realName As String)
        ' Items are either MultiTableField, whose descriptor is used, or descriptors themselves;
        ' CType throws for anything else, and First throws when no item has the name.
        list.SelectedItem = list.Items.Cast(Of Object)().First(Function(x) CType(If(TryCast(x, MultiTableField)?.FieldDescriptor, x), DBFieldDescriptor).Name = realName)
    End Sub

    <Fact>
    Public Sub PagesWindowSplitsTheFormIntoPagesOnTheService()
        Dim user = Host.Account()
        Dim form = ContactForm(user)
        Dim opened = FromMenu("mnuPagesAndGroups", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmPagesAndGroups", Steps(Sub(f)
                                            ' The saved FirstFieldIndex values are zero-based: {0,
                                            ' 2} puts Last Name and First Name on the first page
                                            ' and E-mail alone on the second.
                                            WebFormsV2Host.Find(Of ComboBox)(f, "cboLastField0").SelectedIndex = 2
                                            WebFormsV2Host.Find(Of ComboBox)(f, "cboLastField1").SelectedIndex = 1
                                            WebFormsV2Host.Find(Of TextBox)(f, "txtTitle0").Text = "About you"
                                            WebFormsV2Host.Find(Of TextBox)(f, "txtTitle1").Text = "Reach you"
                                            Click(f, "btnOK")
                                        End Sub)}})
        ' The list follows the order in which windows close: the box raised by OK closes before
        ' the pages window, and the main window comes last.
        Assert.Equal({"MessageBoxForm|Your changes have been successfully saved on the upload-host.example server.", "frmPagesAndGroups", "frmMain"}, opened)
        Dim pages = Host.Client.GetFormV2(form.ID, user.APIKey).Pages
        Assert.Equal({"About you", "Reach you"}, pages.Select(Function(p) p.Title))
        Assert.Equal({0, 2}, pages.Select(Function(p) p.FirstFieldIndex))
    End Sub

    <Fact>
    Public Sub PagesWindowShowsWhereTheSavedPagesBegin()
        Dim user = Host.Account()
        Dim form = ContactForm(user)
        ' The pages are saved on the service before the window opens, so it has to load them from
        ' there: the second page begins at index 1.
        form.Pages = New List(Of AutoFormPage) From {New AutoFormPage With {.Title = "One", .FirstFieldIndex = 0}, New AutoFormPage With {.Title = "Two", .FirstFieldIndex = 1}}
        Host.Client.UpdateFormV2(form)
        Dim shown As String() = Nothing
        FromMenu("mnuPagesAndGroups", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmPagesAndGroups", Steps(Sub(f) shown = {WebFormsV2Host.Find(Of ComboBox)(f, "cboLastField0").Text, WebFormsV2Host.Find(Of TextBox)(f, "txtFirstField1").Text, WebFormsV2Host.Find(Of TextBox)(f, "txtTitle1").Text})}})
        Assert.Equal({"Field 1 (Contact | Last Name)", "Field 2 (Contact | First Name)", "Two"}, shown)
    End Sub

    <Fact>
    Public Sub ValidationSettingsSaveTheValidationUrlField()
        Dim user = Host.Account()
        Dim form = ContactForm(user)
        Dim opened = FromMenu("mnuValidationSettings", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmValidationSettings", Steps(Sub(f)
                                                ' The record-ID field is long enough for the URL, so
                                                ' it is accepted; only the first window in the list
                                                ' is checked after this.
                                                Choose(WebFormsV2Host.Find(Of ComboBox)(f, "cboValidationURLField"), "TBL_CONTACT.CUST_RECORD_ID")
                                                WebFormsV2Host.Find(Of CheckBox)(f, "chkValidationImportDirectly").Checked = True
                                                Click(f, "btnOK")
                                            End Sub)}})
        Assert.Equal("MessageBoxForm|Your validation settings have been successfully updated on submitserver.example server!", opened(0))
        Dim saved = Host.Client.GetValidationSettings(form.ID, user.APIKey).Data
        Assert.Equal("TBL_CONTACT.CUST_RECORD_ID", saved.ValidationURLField)
        Assert.True(saved.ValidationImportDirectly)
    End Sub

    <Fact>
    Public Sub ValidationSettingsRefuseAFieldTooShortForTheUrl()
        Dim user = Host.Account()
        Dim form = ContactForm(user)
        Dim field As Object = Nothing
        Dim opened = FromMenu("mnuValidationSettings", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmValidationSettings", Steps(Sub(f)
                                                Choose(WebFormsV2Host.Find(Of ComboBox)(f, "cboValidationURLField"), "TBL_CONTACT.LASTNAME")
                                                ' The selection is read back straight after
                                                ' choosing; it comes back Nothing because the window
                                                ' clears a field that is too short as soon as it is
                                                ' chosen.
                                                field = WebFormsV2Host.Find(Of ComboBox)(f, "cboValidationURLField").SelectedItem
                                                Click(f, "btnOK")
                                            End Sub)}})
        Assert.StartsWith("MessageBoxForm|This field is 32 character long. This is not enough.", opened(0))
        Assert.Null(field)
        ' Nothing is saved, so the service has no validation data for the form.
        Assert.Null(Host.Client.GetValidationSettings(form.ID, user.APIKey).Data)
    End Sub

    <Fact>
    Public Sub OptinSettingsSaveADoubleOptinWithItsInvitation()
        ' An account on plan "B" passes the Pro check, whereas plan "A" in the next test is
        ' refused.
        Dim user = Host.Paid(Host.Account(), "B")
        Dim form = ContactForm(user)
        Dim opened = FromMenu("mnuOptinSettings", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmOptinSettings", Steps(Sub(f)
                                           ' Edit opens the invitation window, which is answered
                                           ' below, before OK saves the opt-in settings.
                                           Click(f, "btnEdit")
                                           Click(f, "btnOK")
                                       End Sub)},
            {"frmEmailToSubmitter", Steps(Sub(f)
                                              WebFormsV2Host.Find(Of TextBox)(f, "txtFrom").Text = "news@example.com"
                                              Click(f, "btnOK")
                                          End Sub)}})
        ' The invitation window closes first, then the success box, then the opt-in window.
        Assert.Equal({"frmEmailToSubmitter", "MessageBoxForm|Your opt-in settings have been successfully updated on AutomaticWebForms.com server!", "frmOptinSettings", "frmMain"}, opened)
        Dim saved = Host.Client.GetDoubleOptInSettings(form.ID, user.APIKey).Data
        Assert.Equal("news@example.com", saved.EmailToSubmitterData.FromAddress)
        Assert.Equal("Contact | E-mail", saved.EmailToSubmitterData.EmailField)
        ' The test never types the body or the thank-you message, so both come from the window's
        ' defaults, including the [ConfirmationLink] placeholder.
        Assert.Contains("[ConfirmationLink]", saved.EmailToSubmitterData.Body)
        Assert.StartsWith("Your subscription is not complete yet!", saved.ThankYouMessage)
    End Sub

    <Fact>
    Public Sub ProSettingsAreRefusedWithoutTheProPlan()
        Dim user = Host.Paid(Host.Account(), "A")
        Dim form = ContactForm(user)
        Const Refusal = "MessageBoxForm|This feature requires a subscription to our Pro plan!"
        ' With no answers at all, the refusal appears before any settings window opens.
        Assert.Equal({Refusal, "frmMain"}, FromMenu("mnuEmailToSubmitter", Nothing))
        Assert.Equal({Refusal, "frmMain"}, FromMenu("mnuTicketNumber", Nothing))
        Dim regular As Boolean
        Dim opened = FromMenu("mnuOptinSettings", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmOptinSettings", Steps(Sub(f)
                                           ' Choosing double opt-in is refused and undone: the
                                           ' regular option is checked again right afterwards.
                                           WebFormsV2Host.Find(Of RadioButton)(f, "rbDouble").Checked = True
                                           regular = WebFormsV2Host.Find(Of RadioButton)(f, "rbRegular").Checked
                                       End Sub)}})
        Assert.Equal(Refusal, opened(0))
        Assert.True(regular)
        ' The whole result is Nothing, not just its Data, so nothing was stored for the form.
        Assert.Null(Host.Client.GetDoubleOptInSettings(form.ID, user.APIKey))
    End Sub

    <Fact>
    Public Sub EmailToSubmitterIsSavedForTheFormsEmailField()
        Dim user = Host.Paid(Host.Account(), "B")
        Dim form = ContactForm(user)
        Dim opened = FromMenu("mnuEmailToSubmitter", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmEmailToSubmitter", Steps(Sub(f)
                                              WebFormsV2Host.Find(Of CheckBox)(f, "chkEmailActive").Checked = True
                                              WebFormsV2Host.Find(Of TextBox)(f, "txtFrom").Text = "me@example.com"
                                              WebFormsV2Host.Find(Of TextBox)(f, "txtSubject").Text = "Thanks"
                                              ' The line break is stored as "~": "Hello" + CRLF +
                                              ' "there" comes back as "Hello~there".
                                              WebFormsV2Host.Find(Of TextBox)(f, "txtBody").Text = "Hello" & vbCrLf & "there"
                                              Click(f, "btnOK")
                                          End Sub)}})
        Assert.Equal("MessageBoxForm|Your e-mail to subscriber settings have been successfully updated on forms-host.example server!", opened(0))
        Dim saved = Host.Client.GetEmailToSubmitterSettings(form.ID, user.APIKey).Data
        Assert.Equal({"Contact | E-mail", "me@example.com", "Thanks", "Hello~there"}, {saved.EmailField, saved.FromAddress, saved.Subject, saved.Body})
    End Sub

    <Fact>
    Public Sub EmailToSubmitterRefusesAFromAddressWithoutAt()
        Dim user = Host.Paid(Host.Account(), "B")
        Dim form = ContactForm(user)
        Dim opened = FromMenu("mnuEmailToSubmitter", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmEmailToSubmitter", Steps(Sub(f)
                                              WebFormsV2Host.Find(Of CheckBox)(f, "chkEmailActive").Checked = True
                                              WebFormsV2Host.Find(Of TextBox)(f, "txtFrom").Text = "me.example.com"
                                              WebFormsV2Host.Find(Of TextBox)(f, "txtSubject").Text = "Thanks"
                                              WebFormsV2Host.Find(Of TextBox)(f, "txtBody").Text = "Hello"
                                              Click(f, "btnOK")
                                          End Sub)}})
        ' After the refusal the window stays open until it is closed, and nothing is saved.
        Assert.Equal({"MessageBoxForm|The From address does not seem to be valid. Please make sure it is a valid address.", "frmEmailToSubmitter", "frmMain"}, opened)
        Assert.Null(Host.Client.GetEmailToSubmitterSettings(form.ID, user.APIKey))
    End Sub

    <Fact>
    Public Sub InternalNotificationIsSavedWithTheDataItsLabelsNeed()
        ' No paid plan is set up, so internal notification is open to a plain account.
        Dim user = Host.Account()
        Dim form = ContactForm(user)
        Dim opened = FromMenu("mnuInternalEmail", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmEmailInternalNotification", Steps(Sub(f)
                                                       WebFormsV2Host.Find(Of TextBox)(f, "txtEmail").Text = "office@example.com"
                                                       WebFormsV2Host.Find(Of CheckBox)(f, "chkUseLabels").Checked = True
                                                       Click(f, "btnOK")
                                                   End Sub)}})
        Assert.Equal("MessageBoxForm|Your e-mail notification settings have been successfully updated on service.example server!", opened(0))
        Dim saved = Host.Client.GetEmailNotification(form.ID, user.APIKey)
        Assert.Equal("office@example.com", saved.Email)
        Assert.True(saved.UseLabelsInsteadOfFieldNames)
        ' WithData is saved as True although the test never sets it, because the labels option
        ' needs the submitted data.
        Assert.True(saved.WithData)
    End Sub

    <Fact>
    Public Sub InternalNotificationSavedOnAFormSwitchGoesToTheFormLeft()
        Dim user = Host.Account()
        Dim form = ContactForm(user)
        Dim other = Host.NewForm(user, "Other V2", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Contact | Last Name")})
        ' Switching forms with unsaved changes asks whether to save; the Yes button is found by
        ' its text with the mnemonic "&" removed.
        FromMenu("mnuInternalEmail", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"MessageBoxForm", Steps(Sub(m) m.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")?.PerformClick())},
            {"frmEmailInternalNotification", Steps(Sub(f)
                                                       WebFormsV2Host.Find(Of TextBox)(f, "txtEmail").Text = "office@example.com"
                                                       WebFormsV2Host.SelectForm(f, "Other V2")
                                                   End Sub)}})
        ' The save goes to the form that was left, and the form switched to gets nothing.
        Assert.Equal("office@example.com", Host.Client.GetEmailNotification(form.ID, user.APIKey)?.Email)
        Assert.Null(Host.Client.GetEmailNotification(other.ID, user.APIKey))
    End Sub

    <Fact>
    Public Sub InternalNotificationKeepsALabelsChangeAndGivesAFormWithoutOneNoneOfTheFormerSettings()
        Dim user = Host.Account()
        Dim form = ContactForm(user)
        Dim other = Host.NewForm(user, "Other V2", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Contact | Last Name")})
        Host.Client.SetEmailNotification(form.ID, user.APIKey, New EmailNotification With {.Email = "office@example.com", .WithData = True, .Html = True, .UseLabelsInsteadOfFieldNames = True})
        ' Leaving the form after unchecking its labels box asks to save it (answered Yes).
        FromMenu("mnuInternalEmail", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmEmailInternalNotification", Steps(Sub(f)
                                                       ' The labels box is cleared before switching forms,
                                                       ' so the change has to be saved for the form being
                                                       ' left.
                                                       WebFormsV2Host.Find(Of CheckBox)(f, "chkUseLabels").Checked = False
                                                       WebFormsV2Host.SelectForm(f, "Other V2")
                                                       WebFormsV2Host.Find(Of TextBox)(f, "txtEmail").Text = "sales@example.com"
                                                       Click(f, "btnOK")
                                                   End Sub)}})
        ' The cleared labels option reached the first form's saved settings.
        Assert.False(Host.Client.GetEmailNotification(form.ID, user.APIKey).UseLabelsInsteadOfFieldNames)
        Dim saved = Host.Client.GetEmailNotification(other.ID, user.APIKey)
        ' The other form had no settings, so Html and labels both stay False; only the typed
        ' address is saved.
        Assert.Equal({"sales@example.com", "False", "False"}, {saved.Email, CStr(saved.Html), CStr(saved.UseLabelsInsteadOfFieldNames)})
    End Sub

    <Fact>
    Public Sub TicketNumberIsSavedOnTheForm()
        Dim user = Host.Paid(Host.Account(), "B")
        Dim form = ContactForm(user)
        Dim opened = FromMenu("mnuTicketNumber", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmTicketNumber", Steps(Sub(f)
                                          WebFormsV2Host.Find(Of CheckBox)(f, "chkTicketNumber").Checked = True
                                          Choose(WebFormsV2Host.Find(Of ComboBox)(f, "cboTargetField"), "TBL_CONTACT.CUST_RECORD_ID")
                                          ' The next number goes in as text and is read back as
                                          ' the string "100".
                                          WebFormsV2Host.Find(Of TextBox)(f, "txtNextNumber").Text = "100"
                                          WebFormsV2Host.Find(Of TextBox)(f, "txtSyntax").Text = "T-[#]"
                                          Click(f, "btnOK")
                                      End Sub)}})
        Assert.Equal({"MessageBoxForm|Your ticket number settings have been successfully updated on ticketing.example server!", "frmTicketNumber", "frmMain"}, opened)
        Dim saved = Host.Client.GetFormV2(form.ID, user.APIKey).TicketNumberSettings
        Assert.Equal({"100", "T-[#]", "TBL_CONTACT.CUST_RECORD_ID"}, {saved.NextNumber, saved.Data.Syntax, saved.Data.TargetField.RealName})
    End Sub

    <Fact>
    Public Sub TicketSyntaxNeedsThePlaceholderAndDigitsOnlyForANumberField()
        Dim user = Host.Paid(Host.Account(), "B")
        Dim form = ContactForm(user)
        Dim opened = FromMenu("mnuTicketNumber", New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmTicketNumber", Steps(Sub(f)
                                          WebFormsV2Host.Find(Of CheckBox)(f, "chkTicketNumber").Checked = True
                                          ' AGE is numeric, so the syntax has to contain [#] and
                                          ' nothing else except digits. "T-" fails the placeholder
                                          ' check, and "T-[#]" then fails the digits check.
                                          Choose(WebFormsV2Host.Find(Of ComboBox)(f, "cboTargetField"), "TBL_CONTACT.AGE")
                                          WebFormsV2Host.Find(Of TextBox)(f, "txtSyntax").Text = "T-"
                                          Click(f, "btnOK")
                                          WebFormsV2Host.Find(Of TextBox)(f, "txtSyntax").Text = "T-[#]"
                                          Click(f, "btnOK")
                                      End Sub)}})
        Assert.Equal({"MessageBoxForm|You need to include the placeholder [#] in your syntax!", "MessageBoxForm|You selected a numeric field but your syntax includes characters that are not numeric!", "frmTicketNumber", "frmMain"}, opened)
        ' Both tries are refused, so no ticket settings exist on the form.
        Assert.Null(Host.Client.GetFormV2(form.ID, user.APIKey).TicketNumberSettings)
    End Sub

    ''' <summary>Edits the form in the wizard from the main window: the steps on its first page, then its fields' pages, saved and closed.</summary>
    Private Function Wizard(ByVal firstPage As Action(Of Form), ByVal lastPage As Action(Of Form), ByVal answers As Dictionary(Of String, Func(Of Form, Boolean))) As List(Of String)
        ' This replaces any frmAddEditFormBasicDetails entry the caller gave; answers can't be
        ' Nothing, because indexing it would throw.
        answers("frmAddEditFormBasicDetails") = Steps(Sub(f)
                                                          firstPage?.Invoke(f)
                                                          ' Clicks Next until the last tab needed:
                                                          ' P4_FieldOptions when there is no last-page step,
                                                          ' otherwise P6_NextPage. If that tab is never
                                                          ' reached, the loop doesn't end.
                                                          Do While WebFormsV2Host.Find(Of TabControl)(f, "tcWizard").SelectedTab.Name <> If(lastPage Is Nothing, "P4_FieldOptions", "P6_NextPage")
                                                              Click(f, "btnNext")
                                                          Loop
                                                          lastPage?.Invoke(f)
                                                          Click(f, "btnSaveClose")
                                                      End Sub)
        Return FromMenu("mnuEditFormBasicDetails", answers)
    End Function

    <Fact>
    Public Sub CredentialsOfAPrivateFormAreSavedWithIt()
        Dim user = Host.Account()
        Dim form = ContactForm(user)
        Dim opened = Wizard(Sub(f)
                                ' Private access has to be chosen before the credentials window is
                                ' opened.
                                WebFormsV2Host.Find(Of RadioButton)(f, "rbPrivateAccess").Checked = True
                                Click(f, "btnCredentials")
                            End Sub, Nothing, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmCredentials", Steps(Sub(f)
                                         Click(f, "btnAdd")
                                         Click(f, "btnOK")
                                     End Sub)},
            {"frmAddEditCredential", Steps(Sub(f)
                                               WebFormsV2Host.Find(Of TextBox)(f, "txtUsername").Text = "alice"
                                               WebFormsV2Host.Find(Of TextBox)(f, "txtPassword").Text = "secret"
                                               Click(f, "btnOK")
                                           End Sub)}})
        ' The credential window closes inside the credentials window, which closes inside the
        ' wizard, so they are listed innermost first.
        Assert.Equal({"frmAddEditCredential", "frmCredentials", "frmAddEditFormBasicDetails", "frmMain"}, opened)
        Assert.True(Host.Client.GetFormV2(form.ID, user.APIKey).isPrivateAccess)
        Dim saved = Host.Client.GetFormCredentials(form.ID, user.APIKey).Single()
        Assert.Equal({"alice", "secret"}, {saved.Username, saved.Password})
        ' The credential is saved as active although the test never sets it.
        Assert.True(saved.isActive)
    End Sub

    <Fact>
    Public Sub CredentialsCanBeThoseOfAnotherPrivateForm()
        Dim user = Host.Account()
        Dim other = Host.NewForm(user, "Shared logins", {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Contact | Last Name")})
        Dim form = ContactForm(user)
        ' Both forms are private and have one credential each, named after the form, so each one
        ' could offer its credentials to the other.
        For Each af In {other, form}
            af.isPrivateAccess = True
            Host.Client.UpdateFormV2(af)
            Host.Client.UpdateCredentials(New List(Of Credential) From {New Credential With {.FormID = af.ID, .Username = af.Name, .Password = "pw", .isActive = True}})
        Next
        Dim offered As String() = Nothing
        Dim opened = Wizard(Sub(f) Click(f, "btnCredentials"), Nothing, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmCredentials", Steps(Sub(f)
                                         Dim list = WebFormsV2Host.Find(Of ComboBox)(f, "cboFormsWithCredentials")
                                         ' Only the other private form is offered, never the form
                                         ' being edited; items that aren't AutoFormV2 are filtered
                                         ' out here.
                                         offered = list.Items.OfType(Of AutoFormV2)().Select(Function(x) x.Name).ToArray()
                                         ' Index 1 selects "Shared logins", so index 0 holds an
                                         ' item that is not an AutoFormV2.
                                         list.SelectedIndex = 1
                                         Click(f, "btnOK")
                                     End Sub)}})
        Assert.Equal({"frmCredentials", "frmAddEditFormBasicDetails", "frmMain"}, opened)
        Assert.Equal({"Shared logins"}, offered)
        Assert.Equal(other.ID, Host.Client.GetFormV2(form.ID, user.APIKey).UseCredentialFrom)
    End Sub

    <Fact>
    Public Sub NextPageOptionsPostTheNamedFieldsToTheNextPage()
        Dim user = Host.Account()
        Dim form = ContactForm(user)
        Dim opened = Wizard(Nothing, Sub(f)
                                         WebFormsV2Host.Find(Of TextBox)(f, "txtReturnURL").Text = "https://example.com/next"
                                         Click(f, "btnURLOptions")
                                     End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmNextPageOptions", Steps(Sub(f)
                                             WebFormsV2Host.Find(Of RadioButton)(f, "rbForm").Checked = True
                                             ' The second column of the first row is the POST
                                             ' variable name for the first field; the value posted
                                             ' is that field's label.
                                             WebFormsV2Host.Find(Of ListView)(f, "lvw").Items(0).SubItems(1).Text = "lname"
                                             Click(f, "btnOK")
                                         End Sub)}})
        Assert.Equal({"frmNextPageOptions", "frmAddEditFormBasicDetails", "frmMain"}, opened)
        Dim saved = Host.Client.GetFormV2(form.ID, user.APIKey)
        Assert.Equal("https://example.com/next", saved.Data.ReturnUrl)
        Dim posted = saved.ReturnURLSettings.Parameters.Single()
        Assert.Equal({"lname", "Contact | Last Name"}, {posted.ParameterName, posted.Value})
    End Sub

    <Fact>
    Public Sub NextPageOptionsRefuseAPostWithoutAVariableName()
        Dim user = Host.Account()
        Dim form = ContactForm(user)
        Dim opened = Wizard(Nothing, Sub(f)
                                         WebFormsV2Host.Find(Of TextBox)(f, "txtReturnURL").Text = "https://example.com/next"
                                         Click(f, "btnURLOptions")
                                     End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmNextPageOptions", Steps(Sub(f)
                                             WebFormsV2Host.Find(Of RadioButton)(f, "rbForm").Checked = True
                                             Click(f, "btnOK")
                                         End Sub)}})
        Assert.Equal({"MessageBoxForm|You need to enter at least one POST Variable Name or uncheck the Form checkbox.", "frmNextPageOptions", "frmAddEditFormBasicDetails", "frmMain"}, opened)
        ' The refusal leaves no next-page settings on the form, even though the wizard was then
        ' saved and closed.
        Assert.Null(Host.Client.GetFormV2(form.ID, user.APIKey).ReturnURLSettings)
    End Sub
End Class
