' 012's import rules on the web-forms service's stand-in: the import settings window saving a
' form's rules, duplicates (update the one match, skip, or the Duplicate Management window's
' choices), the group and history the imported records get, the field map's conversions, and the
' trial's quota (a paid account imports beyond it); a child result whose parent is not found,
' imported under the parent the user picks; the default activity made for every result imported;
' a series' contact joining the company its first form made; record managers taken in turns.
Imports Fenmelix.AutomaticWebForms.AutoForms
Imports Act.Framework.Contacts

<Collection("WebForms")>
Public Class ImportTests
    Private ReadOnly Host As WebFormsHost

    Public Sub New(ByVal host As WebFormsHost)
        Me.Host = host
    End Sub

    ''' <summary>
    ''' The database is read and written directly through the running host application's framework,
    ''' so the records the import makes can be checked.
    ''' </summary>
    Private Shared ReadOnly Property Framework As Act.Framework.ActFramework
        Get
            Return Act.UI.ActApplication.Instance.ActFramework
        End Get
    End Property

    ''' <summary>
    ''' All contacts are fetched and filtered by last name. The tests pass last names made by
    ''' Unique, so contacts that other tests left in the shared database never match.
    ''' </summary>
    Private Shared Function Contacts(ByVal lastName As String) As List(Of Contact)
        Return Framework.Contacts.GetContacts(Nothing).Where(Function(c) c.LastName = lastName).ToList()
    End Function

    ''' <summary>A contact already in the database.</summary>
    Private Shared Function Existing(ByVal firstName As String, ByVal lastName As String, ByVal email As String) As Contact
        ' This creates and saves a contact before any import runs, giving the duplicate checks and
        ' parent lookups something to find.
        Dim c = Framework.Contacts.CreateContact()
        c.Fields("TBL_CONTACT.FIRSTNAME", True) = firstName
        c.Fields("TBL_CONTACT.LASTNAME", True) = lastName
        c.Fields("TBL_CONTACT.EMAIL", True) = email
        c.Update()
        Return c
    End Function

    Private Function ContactForm(ByVal user As CustomerUser, ByVal name As String) As AutoForm
        ' The fields are in the order first name, last name, e-mail. That is the order the values
        ' are given to Host.Submit, and the order of the keys f0, f1 and f2 posted in the series
        ' test.
        Return Host.NewForm(user, name, {WebFormsHost.Field("TBL_CONTACT.FIRSTNAME", "First Name"), WebFormsHost.Field("TBL_CONTACT.LASTNAME", "Last Name"), WebFormsHost.Field("TBL_CONTACT.EMAIL", "E-mail", TypeOfField.Email)})
    End Function

    Private Shared Function Unique(ByVal name As String) As String
        ' The "N" format gives 32 hex digits with no hyphens, and the first six are appended. For
        ' example, "Match" becomes something like "Match3f9a0c".
        Return name & Guid.NewGuid().ToString("N").Substring(0, 6)
    End Function

    <Fact>
    Public Sub ImportSettingsWindowSavesTheFormsRules()
        Dim user = Host.Account()
        Dim form = ContactForm(user, "Settings form")
        Dim history = Framework.Histories.GetHistoryTypes().First()
        Dim opened = Host.Main(Sub(f)
                                   WebFormsHost.SelectForm(f, "Settings form")
                                   WebFormsHost.Menu(f, "mnuEditImportSettings")
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmImportSettings", Function(f)
                                      ' Two duplicate-check fields are picked. The assertion below
                                      ' expects them saved as "Last Name,E-mail", in the order of
                                      ' cboDup1 then cboDup2.
                                      WebFormsHost.Find(Of ComboBox)(f, "cboDup1").SelectedItem = "Last Name"
                                      WebFormsHost.Find(Of ComboBox)(f, "cboDup2").SelectedItem = "E-mail"
                                      WebFormsHost.Find(Of RadioButton)(f, "rbUpdateOnlyIfOneMatch").Checked = True
                                      WebFormsHost.Find(Of CheckBox)(f, "chkAddToGroup").Checked = True
                                      WebFormsHost.Find(Of TextBox)(f, "txtNewGroupSyntax").Text = "Web [Name]"
                                      WebFormsHost.Find(Of CheckBox)(f, "chkCreateHistory").Checked = True
                                      ' Index 0 of the results combo is expected to save the ID of
                                      ' the first history type returned by GetHistoryTypes.
                                      WebFormsHost.Find(Of ComboBox)(f, "cboHistoryResults").SelectedIndex = 0
                                      WebFormsHost.Find(Of TextBox)(f, "txtHistoryRegardingSyntax").Text = "Signed up"
                                      WebFormsHost.Find(Of CheckBox)(f, "chkDisplayLookup").Checked = False
                                      ' Record managers and activities are for paid accounts.
                                      Assert.False(WebFormsHost.Find(Of CheckBox)(f, "chkRecordManager").Enabled)
                                      WebFormsHost.Find(Of Button)(f, "btnOK").PerformClick()
                                      Return True
                                  End Function}})
        Assert.Equal({"frmImportSettings", "frmMain"}, opened)
        Dim saved = Host.Client.GetImportSettings(form.ID).Data
        Assert.Equal("Last Name,E-mail", saved.DuplicateCheckFields)
        Assert.Equal(DuplicateManagementAction.UpdateIfOneMatch, saved.DuplicateManagementAction)
        Assert.True(saved.CreateNewGroup)
        Assert.Equal("Web [Name]", saved.GroupNameSyntax)
        Assert.Equal(history.HistoryTypeId.ToString(), saved.HistoryID)
        Assert.Equal("Signed up", saved.RegardingSyntax)
        Assert.False(saved.DisplayLookup)
    End Sub

    ''' <summary>
    ''' The only contact with the unique last name is updated in place: its ID is kept, and its
    ''' first name and e-mail are overwritten. "[Name]" in the group syntax is replaced by the
    ''' form's name, so the group is "Web " plus that name. The unique name lets Single find exactly
    ''' that group.
    ''' </summary>
    <Fact>
    Public Sub TheOneMatchingContactIsUpdatedAndJoinsTheNewGroupWithAHistory()
        Dim user = Host.Account()
        Dim name = Unique("Update form ")
        Dim form = ContactForm(user, name)
        Dim history = Framework.Histories.GetHistoryTypes().First()
        Host.ImportSettings(form, Sub(d)
                                      d.DuplicateCheckFields = "Last Name"
                                      d.DuplicateManagementAction = DuplicateManagementAction.UpdateIfOneMatch
                                      d.CreateNewGroup = True
                                      d.GroupNameSyntax = "Web [Name]"
                                      d.HistoryID = history.HistoryTypeId.ToString()
                                      d.RegardingSyntax = "Signed up"
                                      d.DisplayLookup = False
                                  End Sub)
        Dim last = Unique("Match")
        Dim original = Existing("Old", last, "old@example.com")
        Host.Submit(form, "New", last, "new@example.com")
        Dim opened = Host.Import(form)
        Dim contact = Contacts(last).Single()
        Assert.Equal(original.ID, contact.ID)
        Assert.Equal("New", contact.FirstName)
        Assert.Equal("new@example.com", CStr(contact.Fields("TBL_CONTACT.EMAIL", True)))
        Dim group = Framework.Groups.GetGroups(Nothing).Cast(Of Act.Framework.Groups.Group)().Single(Function(g) g.Name = "Web " & name)
        Assert.Contains(contact.ID, group.GetContacts(Nothing).Cast(Of Contact)().Select(Function(c) c.ID))
        Dim histories = Framework.Histories.GetHistories(Nothing, contact, Nothing, True).Cast(Of Act.Framework.Histories.History)().ToList()
        Assert.Contains(histories, Function(h) h.Regarding = "Signed up")
        ' An empty list means the service now counts the submitted result as imported.
        Assert.Empty(Host.Client.GetNonValidationResultsNotAlreadyImported(form.ID, user.APIKey))
        Assert.Equal("MessageBoxForm|1 ACT! record was updated successfully.", opened.Last())
    End Sub

    ''' <summary>
    ''' With AlwaysIgnore, the result matching the existing last name is not imported. The single
    ''' contact keeps its first name, "Kept".
    ''' </summary>
    <Fact>
    Public Sub ResultsMatchingARecordAreSkippedWhenTheRuleSaysSo()
        Dim user = Host.Account()
        Dim form = ContactForm(user, "Skip form")
        Host.ImportSettings(form, Sub(d)
                                      d.DuplicateCheckFields = "Last Name"
                                      d.DuplicateManagementAction = DuplicateManagementAction.AlwaysIgnore
                                      d.DisplayLookup = False
                                  End Sub)
        Dim last = Unique("Skip")
        Existing("Kept", last, "kept@example.com")
        Host.Submit(form, "Skipped", last, "skipped@example.com")
        Host.Import(form)
        Dim contact = Contacts(last).Single()
        Assert.Equal("Kept", contact.FirstName)
    End Sub

    ''' <summary>
    ''' Each of the two results matches one existing contact. The choices are dequeued one per
    ''' frmDuplicateManagement window, so the results must be handled in the order submitted. Import
    ''' Anyway creates a second contact with the "Anyway" last name. Update With Result overwrites
    ''' the "Update" contact.
    ''' </summary>
    <Fact>
    Public Sub TheDuplicateWindowImportsAnywayOrUpdatesTheMatch()
        Dim user = Host.Account()
        Dim form = ContactForm(user, "Prompt form")
        Host.ImportSettings(form, Sub(d)
                                      d.DuplicateCheckFields = "Last Name"
                                      d.DuplicateManagementAction = DuplicateManagementAction.AlwaysPrompt
                                      d.DisplayLookup = False
                                  End Sub)
        Dim anyway = Unique("Anyway"), update = Unique("Update")
        Existing("First", anyway, "first@example.com")
        Existing("Second", update, "second@example.com")
        Host.Submit(form, "Again", anyway, "again@example.com")
        Host.Submit(form, "Updated", update, "updated@example.com")
        Dim choices As New Queue(Of String)({"btnImportAnyway", "btnUpdateWithResult"})
        Dim opened = Host.Import(form, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmDuplicateManagement", Function(f)
                                           Dim choice = choices.Dequeue()
                                           ' Updating needs a matched record selected first, so
                                           ' row 0 of the duplicates list is selected before that
                                           ' button is clicked.
                                           If choice = "btnUpdateWithResult" Then WebFormsHost.Find(Of ListView)(f, "lvwDuplicates").Items(0).Selected = True
                                           WebFormsHost.Find(Of Button)(f, choice).PerformClick()
                                           Return True
                                       End Function}})
        Assert.Equal({"Again", "First"}, Contacts(anyway).Select(Function(c) c.FirstName).OrderBy(Function(x) x))
        Dim updated = Contacts(update).Single()
        Assert.Equal("Updated", updated.FirstName)
        Assert.Equal("updated@example.com", CStr(updated.Fields("TBL_CONTACT.EMAIL", True)))
        Assert.Contains("MessageBoxForm|2 records are potentially duplicates of existing records and need to be treated manually. Do you want to do this now?", opened)
        Assert.Empty(Host.Client.GetNonValidationResultsNotAlreadyImported(form.ID, user.APIKey))
    End Sub

    ''' <summary>
    ''' The note form has entity type 6, and its parent is a contact looked up by e-mail. The posted
    ''' "ref" value matches no contact, so the import asks about one orphaned result. The parent is
    ''' then picked by making it the current contact and choosing it in frmSelectRecord. The list's
    ''' second column must show the parent's full name before OK imports the note under it.
    ''' </summary>
    <Fact>
    Public Sub AChildResultWhoseParentIsNotFoundIsImportedUnderTheParentPicked()
        Dim user = Host.Account()
        Dim form = Host.NewForm(user, Unique("Call-back note "), {WebFormsHost.Field("NoteText", "Note")}, 6)
        Dim parent = Existing("Paula", Unique("Parent"), Unique("paula") & "@example.com")
        form.CustomTableInfo = New FormCustomTableInfo With {.MainTable = "1", .MainTableReferenceFieldSchema = WebFormsHost.Field("TBL_CONTACT.EMAIL", "E-mail")}
        ' The table info is set after NewForm, so the form has to be sent again for the service to
        ' hold it.
        Host.Client.UpdateForm(form)
        Host.Post(form.ID, New KeyValuePair(Of String, String)("ref", "nobody@example.com"), New KeyValuePair(Of String, String)("f0", "Call me back"))
        Dim asked = Host.Import(form)
        Assert.Contains("MessageBoxForm|1 form result could not be imported because we could not identify the parent Contact, based on the 'E-mail' field. Do you want to treat it manually now?", asked)
        ' The window stays open beside the host's views: the user shows the parent and picks it.
        Dim orphans = Application.OpenForms.OfType(Of Fenmelix.AutomaticWebForms.frmResultsWithoutParent)().Single()
        Host.App.ApplicationState.CurrentContact = parent
        Dim opened = WebFormsHost.Answer(Sub()
                                             WebFormsHost.Find(Of Button)(orphans, "btnSelectParent").PerformClick()
                                             Dim picker = Application.OpenForms.OfType(Of Fenmelix.AutomaticWebForms.frmSelectRecord)().Single()
                                             WebFormsHost.Find(Of Button)(picker, "Button1").PerformClick()
                                             Assert.Equal(parent.FullName, WebFormsHost.Find(Of ListView)(orphans, "lvw").Items(0).SubItems(1).Text)
                                             WebFormsHost.Find(Of Button)(orphans, "btnOK").PerformClick()
                                         End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {{"frmImportResultsPB", AddressOf WebFormsHost.Ended}}).Where(Function(x) x <> "frmImportResultsPB")
        Assert.Equal({"MessageBoxForm|1 Note was created successfully."}, opened)
        Dim notes = Framework.Notes.GetNotes(Nothing, parent, Nothing, True).Cast(Of Act.Framework.Notes.Note)().ToList()
        Assert.Equal({"Call me back"}, notes.Select(Function(n) n.NoteText))
        Assert.Empty(Host.Client.GetNonValidationResultsNotAlreadyImported(form.ID, user.APIKey))
    End Sub

    ''' <summary>
    ''' The relationship is cleared while the first message box is showing. This is after the result
    ''' was found orphaned, but before the window lists it. The note still ends up under the contact
    ''' picked by hand.
    ''' </summary>
    <Fact>
    Public Sub AChildResultTheServiceKeepsNoRelationshipForTakesTheParentPicked()
        Dim user = Host.Account()
        Dim form = Host.NewForm(user, Unique("Unlinked note "), {WebFormsHost.Field("NoteText", "Note")}, 6)
        Dim parent = Existing("Pia", Unique("Parent"), Unique("pia") & "@example.com")
        form.CustomTableInfo = New FormCustomTableInfo With {.MainTable = "1", .MainTableReferenceFieldSchema = WebFormsHost.Field("TBL_CONTACT.EMAIL", "E-mail")}
        Host.Client.UpdateForm(form)
        Host.Post(form.ID, New KeyValuePair(Of String, String)("ref", "nobody@example.com"), New KeyValuePair(Of String, String)("f0", "Unlinked"))
        ' By the time the window lists the result, the service returns no relationship for it.
        Host.Import(form, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"MessageBoxForm", Function(f)
                                   ' Single relies on this form having exactly one result on the
                                   ' service.
                                   Host.Service.Results.Single(Function(r) r.FormID = form.ID).Relation = Nothing
                                   Return True
                               End Function}})
        Dim orphans = Application.OpenForms.OfType(Of Fenmelix.AutomaticWebForms.frmResultsWithoutParent)().Single()
        Host.App.ApplicationState.CurrentContact = parent
        WebFormsHost.Answer(Sub()
                                WebFormsHost.Find(Of Button)(orphans, "btnSelectParent").PerformClick()
                                WebFormsHost.Find(Of Button)(Application.OpenForms.OfType(Of Fenmelix.AutomaticWebForms.frmSelectRecord)().Single(), "Button1").PerformClick()
                                Assert.Equal(parent.FullName, WebFormsHost.Find(Of ListView)(orphans, "lvw").Items(0).SubItems(1).Text)
                                WebFormsHost.Find(Of Button)(orphans, "btnOK").PerformClick()
                            End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {{"frmImportResultsPB", AddressOf WebFormsHost.Ended}})
        Dim notes = Framework.Notes.GetNotes(Nothing, parent, Nothing, True).Cast(Of Act.Framework.Notes.Note)().ToList()
        Assert.Equal({"Unlinked"}, notes.Select(Function(n) n.NoteText))
    End Sub

    <Fact>
    Public Sub ASeriesContactJoinsTheCompanyItsFirstFormMade()
        Dim user = Host.Account()
        ' The company form uses entity type 2 and is the series' first form. The contact form is
        ' its second.
        Dim company = Host.NewForm(user, Unique("Company step "), {WebFormsHost.Field("TBL_COMPANY.NAME", "Company")}, 2)
        Dim person = ContactForm(user, Unique("Contact step "))
        Host.Client.AddFormSeries(user.CustomerID, user.APIKey, New FormSeries With {.Name = Unique("Sign-up "), .APIKey = user.APIKey, .DatabaseName = company.DatabaseName, .Form1ID = company.ID, .Form2ID = person.ID})
        Host.ImportSettings(company, Sub(d) d.DisplayLookup = False)
        Host.ImportSettings(person, Sub(d) d.DisplayLookup = False)
        Dim name = Unique("Acme "), last = Unique("Staff")
        ' The series' second page is the contact form's, posted with the first page's result as its parent.
        Dim parent = Text.RegularExpressions.Regex.Match(Host.Submit(company, name), "id=""result"">([^<]*)<").Groups(1).Value
        ' The contact's result is posted to the second form's ID with the first result's value
        ' after "&PR=".
        Host.Post(person.ID & "&PR=" & parent, New KeyValuePair(Of String, String)("f0", "Sam"), New KeyValuePair(Of String, String)("f1", last), New KeyValuePair(Of String, String)("f2", "sam@example.com"))
        ' Importing the first form's result imports the results of the series' next forms with it.
        Host.Import(company)
        ' Single on the unique company name fails if no company, or more than one, was created
        ' from the first form's result.
        Dim made = Framework.Companies.GetCompanies(Nothing).Cast(Of Act.Framework.Companies.Company)().Single(Function(c) c.Name = name)
        Assert.Equal({last}, made.GetContacts(Nothing).Cast(Of Contact)().Select(Function(c) c.LastName))
    End Sub

    <Fact>
    Public Sub RecordManagersAreTakenInTurnsRoundAndRound()
        Dim user = Host.Paid(Host.Account())
        Dim form = ContactForm(user, Unique("Turns form "))
        ' The test needs at least two active users. With fewer, Take returns a shorter array and
        ' users(1) throws.
        Dim users = Framework.Users.ActiveUsers.Take(2).ToArray()
        Host.ImportSettings(form, Sub(d)
                                      d.DisplayLookup = False
                                      ' The turn list is the two user IDs joined with commas, for
                                      ' example "3,5".
                                      d.RecordManagerSettings = New RecordManagerSettings With {.Type = RecordManagerEnum.TurnBased,
                                          .Turns = New Turns With {.ConcatenatedUserIDs = String.Join(",", users.Select(Function(u) u.ID.ToString()))}}
                                  End Sub)
        Dim last = Unique("Turn")
        For Each first In {"A", "B", "C", "D"}
            Host.Submit(form, first, last, first & "@example.com")
        Next
        Host.Import(form)
        ' Sorting by first name puts the results in submission order, A to D. The record managers
        ' are then expected to alternate: first user, second, first, second.
        Assert.Equal({users(0).ID, users(1).ID, users(0).ID, users(1).ID}, Contacts(last).OrderBy(Function(c) c.FirstName).Select(Function(c) c.RecordManagerID))
    End Sub

    <Fact>
    Public Sub ATrialBeyondItsQuotaIsRefusedAndAPaidAccountImports()
        Dim user = Host.Account()
        Dim form = ContactForm(user, "Quota form")
        Dim last = Unique("Quota")
        Host.Submit(form, "Over", last, "over@example.com")
        ' The quota is set to 0 so that a trial account may import nothing. It is put back in
        ' Finally because the host is shared with later tests, and the value must be restored even
        ' when an assertion throws.
        Dim quota = Host.Service.TrialQuota
        Host.Service.TrialQuota = 0
        Try
            Dim refused = Host.Import(form)
            Assert.Equal({"MessageBoxForm|You have already imported in the last 30 days the maximum number of form results allowed by the free version."}, refused)
            Assert.Empty(Contacts(last))
            ' The same result, still not imported, goes through once the account is paid, giving
            ' exactly one contact.
            Host.Paid(user)
            Host.Import(form)
            Assert.Single(Contacts(last))
        Finally
            Host.Service.TrialQuota = quota
        End Try
    End Sub

    <Fact>
    Public Sub EveryResultImportedGetsTheDefaultActivity()
        Dim user = Host.Paid(Host.Account())
        Dim form = ContactForm(user, Unique("Activity form "))
        ' The activity option is turned on through the settings window, on an account made paid
        ' before the form was created.
        Host.Main(Sub(f)
                      WebFormsHost.SelectForm(f, form.Name)
                      WebFormsHost.Menu(f, "mnuEditImportSettings")
                  End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmImportSettings", Function(f)
                                      WebFormsHost.Find(Of CheckBox)(f, "chkCreateActivity").Checked = True
                                      WebFormsHost.Find(Of Button)(f, "btnOK").PerformClick()
                                      Return True
                                  End Function}})
        Dim last = Unique("Follow-up")
        Host.Submit(form, "One", last, "one@example.com")
        Host.Submit(form, "Two", last, "two@example.com")
        Host.Import(form)
        Assert.Equal({"One", "Two"}, Contacts(last).Select(Function(c) c.FirstName).OrderBy(Function(x) x))
        ' Each imported contact must have exactly one activity. The activities are cast to Object
        ' so that Assert.Single can be used on them.
        Assert.All(Contacts(last), Sub(c) Assert.Single(Framework.Activities.GetActivitiesForContact(c, Nothing).Cast(Of Object)()))
        Assert.Empty(Host.Client.GetNonValidationResultsNotAlreadyImported(form.ID, user.APIKey))
    End Sub
End Class
