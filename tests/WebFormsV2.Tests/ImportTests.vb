' 013's import jobs beyond the plain import, on the web-forms service's stand-in: potential
' duplicates (the Duplicate Management window; update the one match, skip, leave undecided; an
' automatic import meanwhile leaving the import its session), a
' child result whose parent is not found imported under the parent picked, records uploaded for
' validation forms (refused without a link field or for other tables' fields) and the uploads
' window, validation results updating their records (skipped once the record is gone), record
' managers given in turns or by a field's value, the import settings window reopened (the
' history type saved shows again, and imports record it) and its default activity made for every result imported.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports Act.Framework.Contacts

''' <summary>
''' Runs the plugin's import against the web-forms service reached through the shared host, and
''' checks the contacts, notes, histories and activities it leaves in the database. A typical test
''' creates an account and a form and sets import settings through Host.ImportSettings or the
''' settings window. It then seeds existing contacts with Existing, posts results with Host.Submit
''' or Host.Post, and runs Host.Import with handlers keyed by window name. Contacts are found again
''' by last name through Contacts, and last names built by Unique keep tests that share one database
''' from seeing each other's records. Assertions read the database through Framework and the
''' service's state through Host.Client and Host.Service.
''' </summary>
<Collection("WebFormsV2")>
Public Class ImportTests
    Private ReadOnly Host As WebFormsV2Host

    Public Sub New(ByVal host As WebFormsV2Host)
        Me.Host = host
    End Sub

    ''' <summary>
    ''' The framework of the running application instance, read again on every access.
    ''' </summary>
    Private Shared ReadOnly Property Framework As Act.Framework.ActFramework
        Get
            Return Act.UI.ActApplication.Instance.ActFramework
        End Get
    End Property

    Private Shared Function Contacts(ByVal lastName As String) As List(Of Contact)
        ' Loads every contact and filters by last name in memory; because last names come from
        ' Unique, the list holds only the contacts of the calling test.
        Return Framework.Contacts.GetContacts(Nothing).Where(Function(c) c.LastName = lastName).ToList()
    End Function

    ''' <summary>A contact already in the database.</summary>
    Private Shared Function Existing(ByVal firstName As String, ByVal lastName As String) As Contact
        ' The contact is saved with Update, so the import's duplicate checks and later lookups can
        ' find it.
        Dim c = Framework.Contacts.CreateContact()
        c.Fields("TBL_CONTACT.FIRSTNAME", True) = firstName
        c.Fields("TBL_CONTACT.LASTNAME", True) = lastName
        c.Update()
        Return c
    End Function

    Private Function ContactForm(ByVal user As CustomerUser, ByVal name As String) As AutoFormV2
        ' The fields are in the order first name, last name. Host.Submit and Host.Post values map
        ' to them in that order: f0 is the first name and f1 the last name.
        Return Host.NewForm(user, name, {WebFormsV2Host.Field("TBL_CONTACT.FIRSTNAME", "Contact | First Name"), WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Contact | Last Name")})
    End Function

    Private Shared Function Unique(ByVal name As String) As String
        ' Appends the first six hex digits of a new GUID (the "N" format has no hyphens), for
        ' example "Anyway" becomes "Anyway" followed by six hex characters. Repeated runs and
        ' tests sharing the database then get distinct names.
        Return name & Guid.NewGuid().ToString("N").Substring(0, 6)
    End Function

    <Fact>
    Public Sub TheDuplicateWindowImportsAnywayOrUpdatesTheMatch()
        Dim user = Host.Account()
        Dim form = ContactForm(user, "Prompt V2")
        ' Duplicates are checked on last name alone and always go to the Duplicate Management
        ' window; DisplayLookup is switched off.
        Host.ImportSettings(form, Sub(d)
                                      d.DuplicateCheckFields = "Contact | Last Name"
                                      d.DuplicateManagementAction = DuplicateManagementAction.AlwaysPrompt
                                      d.DisplayLookup = False
                                  End Sub)
        Dim anyway = Unique("Anyway"), update = Unique("Update")
        Existing("First", anyway)
        Existing("Second", update)
        Host.Submit(form, "Again", anyway)
        Host.Submit(form, "Updated", update)
        ' The queue supplies one answer per Duplicate Management window, in the order the results
        ' come up: "Again" is imported anyway, then "Updated" updates its match. The test relies
        ' on the results being offered in the order they were submitted.
        Dim choices As New Queue(Of String)({"btnImportAnyway", "btnUpdateWithResult"})
        Dim opened = Host.Import(form, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmDuplicateManagement", Function(f)
                                           Dim choice = choices.Dequeue()
                                           ' Updating needs a selected row in lvwDuplicates; the
                                           ' one existing contact with that last name is row 0.
                                           If choice = "btnUpdateWithResult" Then WebFormsV2Host.Find(Of ListView)(f, "lvwDuplicates").Items(0).Selected = True
                                           WebFormsV2Host.Find(Of Button)(f, choice).PerformClick()
                                           Return True
                                       End Function}})
        ' The existing "First" and the new "Again" now share the last name. The names are sorted,
        ' so the order in which contacts come back does not matter.
        Assert.Equal({"Again", "First"}, Contacts(anyway).Select(Function(c) c.FirstName).OrderBy(Function(x) x))
        Assert.Equal("Updated", Contacts(update).Single().FirstName)
        Assert.Contains("MessageBoxForm|2 records are potentially duplicates of existing records and need to be treated manually. Do you want to do this now?", opened)
        ' Both results, the one imported anyway and the one used for the update, are no longer
        ' waiting on the service.
        Assert.Empty(Host.Client.GetNonValidationResultsNotAlreadyImported(form.ID, user.APIKey))
    End Sub

    <Fact>
    Public Sub AnAutomaticImportWhileTheImportWindowIsOpenLeavesTheImportItsSession()
        Dim user = Host.Paid(Host.Account())
        Dim form = ContactForm(user, Unique("Prompt beside automatic V2 "))
        Host.ImportSettings(form, Sub(d)
                                      d.DuplicateCheckFields = "Contact | Last Name"
                                      d.DuplicateManagementAction = DuplicateManagementAction.AlwaysPrompt
                                      d.DisplayLookup = False
                                  End Sub)
        Dim automatic = ContactForm(user, Unique("Automatic meanwhile V2 "))
        ' The second form imports on its own, so the host's server check can import its results.
        Host.ImportSettings(automatic, Sub(d) d.IsAutomatic = True)
        Dim last = Unique("Anyway")
        Existing("First", last)
        Host.Submit(form, "Again", last)
        ' The timer's server check, which imports the automatic form's result, comes while the import window is open.
        Dim meanwhile As String = Nothing
        Host.Import(form, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmImportResultsPB", Function(f)
                                       ' The Nothing check limits the submission and the server
                                       ' check to the handler's first run, so only one automatic
                                       ' result is posted.
                                       If meanwhile Is Nothing Then
                                           meanwhile = Unique("Meanwhile")
                                           Host.Submit(automatic, "Auto", meanwhile)
                                           Host.CheckServer()
                                       End If
                                       ' The handler's answer for the progress window comes from
                                       ' WebFormsV2Host.Ended.
                                       Return WebFormsV2Host.Ended(f)
                                   End Function},
            {"frmDuplicateManagement", Function(f) Click(f, "btnImportAnyway")}})
        ' The automatic form's result was imported during the manual import.
        Assert.Equal("Auto", Contacts(meanwhile).Single().FirstName)
        Assert.Equal(2, Contacts(last).Count)
        Dim ns = WebFormsService.AutomaticFormService.Ns
        ' The manual form's result carries a SessionID. The session element with that ID still
        ' names the manual form, so the server check for the automatic form did not take over the
        ' import's session.
        Dim session = Host.Service.Results.Single(Function(r) r.FormID = form.ID).SessionID
        Assert.Equal(form.ID, CStr(Host.Service.Sessions.Single(Function(s) CStr(s.Element(ns + "ID")) = session).Element(ns + "FormID")))
    End Sub

    <Fact>
    Public Sub AChildResultWhoseParentIsNotFoundIsImportedUnderTheParentPicked()
        Dim user = Host.Account()
        ' A form with a single NoteText field, created with 6 as NewForm's last argument.
        Dim form = Host.NewForm(user, Unique("Call-back note "), {WebFormsV2Host.Field("NoteText", "Note")}, 6)
        Dim parent = Existing("Paula", Unique("Parent"))
        ' The main table "1" with an E-mail reference field is sent to the service through
        ' UpdateFormV2 before any result is posted.
        form.CustomTableInfo = New FormCustomTableInfo With {.MainTable = "1", .MainTableReferenceFieldSchema = WebFormsV2Host.Field("TBL_CONTACT.EMAIL", "E-mail")}
        Host.Client.UpdateFormV2(form)
        ' "ref" carries an e-mail address that matches no contact, and "f0" carries the note text,
        ' so the import finds no parent for this result.
        Host.Post(form.ID, New KeyValuePair(Of String, String)("ref", "nobody@example.com"), New KeyValuePair(Of String, String)("f0", "Call me back"))
        Dim asked = Host.Import(form)
        Assert.Contains("MessageBoxForm|1 form result could not be imported because we could not identify the parent Contact, based on the 'E-mail' field. Do you want to treat it manually now?", asked)
        ' The window stays open beside the host's views: the user shows the parent and picks it.
        Dim orphans = Application.OpenForms.OfType(Of Fenmelix.AutomaticWebFormsV2.frmResultsWithoutParent)().Single()
        ' The parent is made the current contact before the picker opens. The assertion inside
        ' Answer confirms that after the picker's Button1 the result's row shows the parent's full
        ' name.
        Host.App.ApplicationState.CurrentContact = parent
        Dim opened = WebFormsV2Host.Answer(Sub()
                                               WebFormsV2Host.Find(Of Button)(orphans, "btnSelectParent").PerformClick()
                                               Dim picker = Application.OpenForms.OfType(Of Fenmelix.AutomaticWebFormsV2.frmSelectRecord)().Single()
                                               WebFormsV2Host.Find(Of Button)(picker, "Button1").PerformClick()
                                               Assert.Equal(parent.FullName, WebFormsV2Host.Find(Of ListView)(orphans, "lvw").Items(0).SubItems(1).Text)
                                               WebFormsV2Host.Find(Of Button)(orphans, "btnOK").PerformClick()
                                           End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {{"frmImportResultsPB", AddressOf WebFormsV2Host.Ended}}).Where(Function(x) x <> "frmImportResultsPB")
        Assert.Equal({"MessageBoxForm|1 Note was created successfully."}, opened)
        ' The note was created under the picked parent with the posted text.
        Dim notes = Framework.Notes.GetNotes(Nothing, parent, Nothing, True).Cast(Of Act.Framework.Notes.Note)().ToList()
        Assert.Equal({"Call me back"}, notes.Select(Function(n) n.NoteText))
        Assert.Empty(Host.Client.GetNonValidationResultsNotAlreadyImported(form.ID, user.APIKey))
    End Sub

    <Fact>
    Public Sub AChildResultTheServiceKeepsNoRelationshipForTakesTheParentPicked()
        Dim user = Host.Account()
        Dim form = Host.NewForm(user, Unique("Unlinked note "), {WebFormsV2Host.Field("NoteText", "Note")}, 6)
        Dim parent = Existing("Pia", Unique("Parent"))
        form.CustomTableInfo = New FormCustomTableInfo With {.MainTable = "1", .MainTableReferenceFieldSchema = WebFormsV2Host.Field("TBL_CONTACT.EMAIL", "E-mail")}
        Host.Client.UpdateFormV2(form)
        Host.Post(form.ID, New KeyValuePair(Of String, String)("ref", "nobody@example.com"), New KeyValuePair(Of String, String)("f0", "Unlinked"))
        ' By the time the window lists the result, the service returns no relationship for it.
        Host.Import(form, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"MessageBoxForm", Function(f)
                                   ' The result's relation on the service is cleared while the
                                   ' prompt is open, before the orphan window loads the result.
                                   Host.Service.Results.Single(Function(r) r.FormID = form.ID).Relation = Nothing
                                   Return True
                               End Function}})
        Dim orphans = Application.OpenForms.OfType(Of Fenmelix.AutomaticWebFormsV2.frmResultsWithoutParent)().Single()
        Host.App.ApplicationState.CurrentContact = parent
        WebFormsV2Host.Answer(Sub()
                                  Click(orphans, "btnSelectParent")
                                  Click(Application.OpenForms.OfType(Of Fenmelix.AutomaticWebFormsV2.frmSelectRecord)().Single(), "Button1")
                                  Assert.Equal(parent.FullName, WebFormsV2Host.Find(Of ListView)(orphans, "lvw").Items(0).SubItems(1).Text)
                                  Click(orphans, "btnOK")
                              End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {{"frmImportResultsPB", AddressOf WebFormsV2Host.Ended}})
        Dim notes = Framework.Notes.GetNotes(Nothing, parent, Nothing, True).Cast(Of Act.Framework.Notes.Note)().ToList()
        ' With no relation kept on the service, the note still lands under the picked parent.
        Assert.Equal({"Unlinked"}, notes.Select(Function(n) n.NoteText))
    End Sub

    Private Shared Function Click(ByVal f As Form, ByVal button As String) As Boolean
        WebFormsV2Host.Find(Of Button)(f, button).PerformClick()
        Return True
    End Function

    ''' <summary>A contact form whose validation links go to the contact's web site field.</summary>
    Private Function ValidationForm(ByVal user As CustomerUser, ByVal name As String) As AutoFormV2
        Dim form = ContactForm(user, name)
        ' Validation links for this form are written to the contact's TBL_CONTACT.WEBSITE field.
        Host.Client.SetValidationSettings(form.ID, user.APIKey, New ValidationSettings With {.FormID = form.ID, .Data = New ValidationSettingsData With {.ValidationURLField = "TBL_CONTACT.WEBSITE"}})
        Return form
    End Function

    <Fact>
    Public Sub UploadingTheCurrentRecordGivesItsValidationLink()
        Dim user = Host.Account()
        Dim form = ValidationForm(user, Unique("Upload V2 "))
        Dim contact = Existing("Uma", Unique("Upload"))
        ' The current contact is the record the upload window uploads.
        Host.App.ApplicationState.CurrentContact = contact
        Dim opened = Host.Main(Sub(f)
                                   WebFormsV2Host.SelectForm(f, form.Name)
                                   WebFormsV2Host.Menu(f, "mnuUploadRecords")
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {{"frmUploadRecords", Function(f) Click(f, "btnOK")}})
        ' The success message is recorded before frmUploadRecords, so it came up while the upload
        ' window was still open.
        Assert.Equal({"MessageBoxForm|Record uploaded successfully!", "frmUploadRecords", "frmMain"}, opened)
        Dim upload = Host.Service.Uploads.Single(Function(u) u.FormID = form.ID)
        Assert.Equal(contact.ID.ToString(), upload.RecordID)
        ' The link stored in the web site field ends with "&Validating=" followed by the
        ' validation ID the service gave the upload.
        Assert.EndsWith("&Validating=" & upload.ValidationID, CStr(contact.Fields("TBL_CONTACT.WEBSITE", True)))
    End Sub

    <Fact>
    Public Sub AValidationResultUpdatesTheRecordItValidates()
        Dim user = Host.Account()
        Dim form = ValidationForm(user, Unique("Validation V2 "))
        Dim last = Unique("Valid")
        Dim contact = Existing("Vera", last)
        ' The record is uploaded through the client without any window, and the returned upload
        ' supplies the ValidationID.
        Dim upload = Host.Client.UploadRecord(New ValidationData With {.RecordID = contact.ID.ToString()}, user.APIKey, form.ID)
        ' Posting to the form ID with "&Validating=" and the ID appended ties the result to the
        ' upload; f0 carries the new first name and f1 the unchanged last name.
        Host.Post(form.ID & "&Validating=" & upload.ValidationID, New KeyValuePair(Of String, String)("f0", "Veronica"), New KeyValuePair(Of String, String)("f1", last))
        ' The details and merge window is answered with Import All.
        Dim opened = Host.Import(form, New Dictionary(Of String, Func(Of Form, Boolean)) From {{"frmDetailsAndMergeOptions", Function(f) Click(f, "btnImportAll")}})
        Assert.Contains("frmDetailsAndMergeOptions", opened)
        Dim updated = Contacts(last).Single()
        ' The contact keeps its ID, so the result updated it rather than adding a new contact.
        Assert.Equal(contact.ID, updated.ID)
        Assert.Equal("Veronica", updated.FirstName)
        Assert.Empty(Host.Client.GetValidationResultsNotAlreadyImported(form.ID, user.APIKey))
    End Sub

    <Fact>
    Public Sub TheUploadedRecordsWindowCountsAndDeletesAFormsUploads()
        Dim user = Host.Account()
        Dim form = ValidationForm(user, Unique("Uploads V2 "))
        For Each last In {"One", "Two"}
            ' Each of the two uploads is for a fresh contact, giving the form two uploads.
            Host.Client.UploadRecord(New ValidationData With {.RecordID = Existing("Up", Unique(last)).ID.ToString()}, user.APIKey, form.ID)
        Next
        Dim counts As String() = Nothing
        Dim opened = Host.Main(Sub(f)
                                   WebFormsV2Host.SelectForm(f, form.Name)
                                   WebFormsV2Host.Menu(f, "mnuUploadLookup")
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmManageUploadedRecords", Function(f)
                                             ' Reads the row the window has already selected when
                                             ' it opens; SelectedItems(0) throws if none is
                                             ' selected.
                                             Dim row = WebFormsV2Host.Find(Of ListView)(f, "lvw").SelectedItems(0)
                                             counts = row.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(x) x.Text).ToArray()
                                             Return Click(f, "btnDeleteForm")
                                         End Function}})
        ' The selected row shows the form's name and 2 uploads, with its two remaining cells
        ' reading "0".
        Assert.Equal({form.Name, "2", "0", "0"}, counts)
        ' The delete confirmation comes up before the uploads window closes, and the uploads are
        ' gone afterwards.
        Assert.Equal({"MessageBoxForm|Delete the records uploaded for the form '" & form.Name & "'?", "frmManageUploadedRecords", "frmMain"}, opened)
        Assert.Empty(Host.Service.Uploads.Where(Function(u) u.FormID = form.ID))
    End Sub

    ''' <summary>Opens the form's import settings from the main window, sets its record managers
    ''' as given (the window that button opens answered as given) and saves them.</summary>
    Private Function RecordManagerSettings(ByVal form As AutoFormV2, ByVal settings As Action(Of Form), ByVal window As String, ByVal answer As Func(Of Form, Boolean)) As List(Of String)
        ' The settings action must click the button that opens the given window, whose handler
        ' answers it; control then returns and OK saves the settings. The record manager tab is
        ' selected and its box checked before the action runs.
        Return Host.Main(Sub(f)
                             WebFormsV2Host.SelectForm(f, form.Name)
                             WebFormsV2Host.Menu(f, "mnuEditImportSettings")
                         End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmImportSettings", Function(f)
                                      Dim tabs = WebFormsV2Host.Find(Of TabControl)(f, "tc")
                                      tabs.SelectedTab = tabs.TabPages("tpRecordManager")
                                      WebFormsV2Host.Find(Of CheckBox)(f, "chkRecordManager").Checked = True
                                      settings(f)
                                      Return Click(f, "btnOK")
                                  End Function}, {window, answer}})
    End Function

    Private Shared ReadOnly Property Users As Act.Framework.Users.User()
        Get
            ' The first two users in the database; tests that index with 1 need at least two
            ' users. The list is queried again on each access.
            Return Framework.Users.Users.Take(2).ToArray()
        End Get
    End Property

    Private Shared Sub Pick(ByVal list As ComboBox, ByVal user As Act.Framework.Users.User)
        ' Matches by ID among the combo's User items; First throws if the user is not listed.
        list.SelectedItem = list.Items.OfType(Of Act.Framework.Users.User)().First(Function(u) u.ID = user.ID)
    End Sub

    <Fact>
    Public Sub RecordManagersAreGivenInTurnsAndTheTurnIsKept()
        Dim user = Host.Account()
        Dim form = ContactForm(user, Unique("Turns V2 "))
        Dim opened = RecordManagerSettings(form, Sub(f)
                                                     WebFormsV2Host.Find(Of RadioButton)(f, "rbRMTurnBased").Checked = True
                                                     Click(f, "btnRMTurns")
                                                 End Sub, "frmRMTurns", Function(f)
                                                                            Dim list = WebFormsV2Host.Find(Of CheckedListBox)(f, "lstUsers")
                                                                            ' The first two users listed are checked, and the
                                                                            ' turns are kept in the order of that list.
                                                                            list.SetItemChecked(0, True)
                                                                            list.SetItemChecked(1, True)
                                                                            Return Click(f, "btnOK")
                                                                        End Function)
        Assert.Equal({"frmRMTurns", "frmImportSettings", "frmMain"}, opened)
        Dim last = Unique("Turn")
        Host.Submit(form, "One", last)
        Host.Submit(form, "Two", last)
        Host.Import(form)
        ' Each of the two users checked manages one of the two contacts; the next turn is saved.
        Dim turns = Host.Client.GetImportSettings(form.ID).Data.RecordManagerSettings.Turns
        ' The saved turn list holds comma-separated user GUIDs.
        Dim checkedUsers = turns.ConcatenatedUserIDs.Split(","c).Select(Function(id) New Guid(id)).ToArray()
        Assert.Equal(2, checkedUsers.Distinct().Count())
        ' The two contacts' record managers, sorted, equal the two checked users, sorted, so each
        ' user manages one of the two contacts.
        Assert.Equal(checkedUsers.OrderBy(Function(x) x), Contacts(last).Select(Function(c) c.RecordManagerID).OrderBy(Function(x) x))
        ' Two contacts use positions 1 and 2, so the saved last position is 2.
        Assert.Equal(2, turns.LastPositionUsed)
    End Sub

    <Fact>
    Public Sub RecordManagersFollowTheFieldsValueElseTheDefault()
        Dim user = Host.Account()
        Dim region = WebFormsV2Host.Field("TBL_CONTACT.DEPARTMENT", "Contact | Department", TypeOfField.Dropdown_Text)
        ' The "~" separates the dropdown's values, giving North and South; the test takes row 1 of
        ' the values list to be South.
        region.DropdownItems = "North~South"
        Dim form = Host.NewForm(user, Unique("Values V2 "), {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Contact | Last Name"), region})
        Dim opened = RecordManagerSettings(form, Sub(f)
                                                     WebFormsV2Host.Find(Of RadioButton)(f, "rbRMFieldBased").Checked = True
                                                     Dim fields = WebFormsV2Host.Find(Of ComboBox)(f, "cboRMFormFields")
                                                     ' The first field the combo lists is chosen, and the
                                                     ' North and South rows that follow appear only if
                                                     ' that entry is the Department field.
                                                     fields.SelectedIndex = 0
                                                     Click(f, "btnRMValues")
                                                 End Sub, "frmRMAssignmentThroughValues", Function(f)
                                                                                              ' The user clicks the manager cell of "South" and picks the second user; the first is the default.
                                                                                              Dim list = WebFormsV2Host.Find(Of ListView)(f, "lvw")
                                                                                              Dim cell = list.Items(1).Bounds
                                                                                              ' Calls the protected Control.OnMouseUp through
                                                                                              ' reflection to click South's manager cell. The x is
                                                                                              ' the first column's width plus 5, so with a first
                                                                                              ' column 100 pixels wide it is 105, inside the
                                                                                              ' second column; the y is 2 pixels below the row's
                                                                                              ' top.
                                                                                              GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {New MouseEventArgs(MouseButtons.Left, 1, list.Columns(0).Width + 5, cell.Y + 2, 0)})
                                                                                              Pick(WebFormsV2Host.Find(Of ComboBox)(f, "cboFloating"), Users(1))
                                                                                              Pick(WebFormsV2Host.Find(Of ComboBox)(f, "cboUserDefault"), Users(0))
                                                                                              Return Click(f, "btnOK")
                                                                                          End Function)
        Assert.Equal({"frmRMAssignmentThroughValues", "frmImportSettings", "frmMain"}, opened)
        Dim south = Unique("South"), north = Unique("North")
        ' The unique name goes into the last name and "South" into the Department field.
        Host.Submit(form, south, "South")
        Host.Submit(form, north, "North")
        Host.Import(form)
        ' South's manager comes from its value row, while North has no row value and falls to the
        ' default user.
        Assert.Equal(Users(1).ID, Contacts(south).Single().RecordManagerID)
        Assert.Equal(Users(0).ID, Contacts(north).Single().RecordManagerID)
    End Sub

    Private Function Waiting(ByVal form As AutoFormV2, ByVal user As CustomerUser) As Integer
        ' Counts this form's non-validation results that the service still lists as not imported.
        Return Host.Client.GetNonValidationResultsNotAlreadyImported(form.ID, user.APIKey).Count
    End Function

    <Fact>
    Public Sub UpdateIfOneMatchUpdatesTheOnlyMatchAndLeavesSeveralToTheUser()
        Dim user = Host.Account()
        Dim form = ContactForm(user, Unique("One match V2 "))
        Host.ImportSettings(form, Sub(d)
                                      d.DuplicateCheckFields = "Contact | Last Name"
                                      ' With one match the result updates that contact; with
                                      ' several the Duplicate Management window opens.
                                      d.DuplicateManagementAction = DuplicateManagementAction.UpdateIfOneMatch
                                      d.DisplayLookup = False
                                  End Sub)
        Dim one = Unique("One"), two = Unique("Two")
        Dim only = Existing("Old", one)
        Existing("First", two)
        Existing("Second", two)
        Host.Submit(form, "New", one)
        Host.Submit(form, "Third", two)
        ' The user declines to import the result matching two contacts: it is never offered again.
        Dim opened = Host.Import(form, New Dictionary(Of String, Func(Of Form, Boolean)) From {{"frmDuplicateManagement", Function(f) Click(f, "btnNoImport")}})
        ' The window opened exactly once, for "Third", whose last name matches two contacts.
        Assert.Single(opened.Where(Function(x) x = "frmDuplicateManagement"))
        ' The only match kept its ID and took the new first name.
        Assert.Equal(only.ID, Contacts(one).Single().ID)
        Assert.Equal("New", Contacts(one).Single().FirstName)
        Assert.Equal({"First", "Second"}, Contacts(two).Select(Function(c) c.FirstName).OrderBy(Function(x) x))
        ' Neither result is left waiting, including the one the user declined.
        Assert.Equal(0, Waiting(form, user))
    End Sub

    <Fact>
    Public Sub ResultsMatchingARecordAreSkippedWhenTheRuleSaysSo()
        Dim user = Host.Account()
        Dim form = ContactForm(user, Unique("Ignore V2 "))
        Host.ImportSettings(form, Sub(d)
                                      d.DuplicateCheckFields = "Contact | Last Name"
                                      ' A result that matches a contact is skipped with no window.
                                      d.DuplicateManagementAction = DuplicateManagementAction.AlwaysIgnore
                                      d.DisplayLookup = False
                                  End Sub)
        Dim last = Unique("Skip")
        Existing("Kept", last)
        Host.Submit(form, "Skipped", last)
        Dim opened = Host.Import(form)
        ' No window came up, and the existing contact is unchanged, with no "Skipped" contact
        ' added.
        Assert.DoesNotContain("frmDuplicateManagement", opened)
        Assert.Equal("Kept", Contacts(last).Single().FirstName)
    End Sub

    <Fact>
    Public Sub AResultLeftUndecidedInTheDuplicateWindowStaysOnTheServer()
        Dim user = Host.Account()
        Dim form = ContactForm(user, Unique("Undecided V2 "))
        ' No duplicate action is set here; the handler still expects the Duplicate Management
        ' window to open.
        Host.ImportSettings(form, Sub(d)
                                      d.DuplicateCheckFields = "Contact | Last Name"
                                      d.DisplayLookup = False
                                  End Sub)
        Dim last = Unique("Later")
        Existing("Here", last)
        Host.Submit(form, "Later", last)
        Dim opened = Host.Import(form, New Dictionary(Of String, Func(Of Form, Boolean)) From {{"frmDuplicateManagement", Function(f) Click(f, "btnCancel")}})
        Assert.Contains("MessageBoxForm|This form result will remain on the AutomaticWebForms server as not yet imported.", opened)
        Assert.Equal("Here", Contacts(last).Single().FirstName)
        ' The result cancelled in the window is still counted as waiting on the service.
        Assert.Equal(1, Waiting(form, user))
    End Sub

    <Fact>
    Public Sub UploadIsRefusedWithoutAValidationLinkFieldOrForAFormOfOtherTables()
        Dim user = Host.Account()
        Dim plain = ContactForm(user, Unique("No link V2 "))
        Dim mixed = Host.NewForm(user, Unique("Mixed V2 "), {WebFormsV2Host.Field("TBL_CONTACT.LASTNAME", "Contact | Last Name"), WebFormsV2Host.Field("TBL_COMPANY.NAME", "Company | Company")})
        Host.App.ApplicationState.CurrentContact = Existing("Nora", Unique("NoLink"))
        Dim opened = Host.Main(Sub(f)
                                   ' Both forms are taken through the same main window in turn.
                                   For Each form In {plain, mixed}
                                       WebFormsV2Host.SelectForm(f, form.Name)
                                       WebFormsV2Host.Menu(f, "mnuUploadRecords")
                                   Next
                               End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {{"frmUploadRecords", Function(f) Click(f, "btnOK")}})
        ' For the form without a link field, the upload window opens and its OK brings the
        ' message. The mixed form's message comes before any upload window, so only one
        ' frmUploadRecords is recorded.
        Assert.Equal({"MessageBoxForm|This form has not been assigned a Validation URL field. Before you can upload records to the server, you need to choose a field to store the validation URL. This is done using Forms>Edit Form>Validation Settings menu.", "frmUploadRecords",
                      "MessageBoxForm|This option is only available for Contact, Company, Group or Opportunity form without secondary table.", "frmMain"}, opened)
        ' Neither form has an upload on the service.
        Assert.Empty(Host.Service.Uploads.Where(Function(u) u.FormID = plain.ID OrElse u.FormID = mixed.ID))
    End Sub

    <Fact>
    Public Sub AValidationResultWhoseRecordIsGoneIsSkippedAndKept()
        Dim user = Host.Account()
        Dim form = ValidationForm(user, Unique("Gone V2 "))
        ' The record uploaded is no longer in the database.
        Dim upload = Host.Client.UploadRecord(New ValidationData With {.RecordID = Guid.NewGuid().ToString()}, user.APIKey, form.ID)
        Host.Post(form.ID & "&Validating=" & upload.ValidationID, New KeyValuePair(Of String, String)("f0", "Gina"), New KeyValuePair(Of String, String)("f1", Unique("Gone")))
        Dim opened = Host.Import(form)
        Assert.Contains("MessageBoxForm|1 validation record has been skipped because the original record does not exists in the database anymore.", opened)
        ' The skipped result never reaches the merge window and stays waiting as a validation
        ' result.
        Assert.DoesNotContain("frmDetailsAndMergeOptions", opened)
        Assert.Single(Host.Client.GetValidationResultsNotAlreadyImported(form.ID, user.APIKey))
    End Sub

    <Fact>
    Public Sub ChildResultsWithoutAParentPickedAreNotImportedAndStayOnTheServer()
        Dim user = Host.Account()
        ' Unlike the picked-parent tests, no current contact is set here, and Answer gets no
        ' handlers.
        Dim form = Host.NewForm(user, Unique("Orphan note "), {WebFormsV2Host.Field("NoteText", "Note")}, 6)
        form.CustomTableInfo = New FormCustomTableInfo With {.MainTable = "1", .MainTableReferenceFieldSchema = WebFormsV2Host.Field("TBL_CONTACT.EMAIL", "E-mail")}
        Host.Client.UpdateFormV2(form)
        Host.Post(form.ID, New KeyValuePair(Of String, String)("ref", "nobody@example.com"), New KeyValuePair(Of String, String)("f0", "Orphan"))
        Host.Import(form)
        Dim orphans = Application.OpenForms.OfType(Of Fenmelix.AutomaticWebFormsV2.frmResultsWithoutParent)().Single()
        Dim opened = WebFormsV2Host.Answer(Sub()
                                               Click(orphans, "btnOK")
                                               ' OK with no parent assigned shows the message and
                                               ' leaves the window open; Cancel then hides it.
                                               Assert.True(orphans.Visible)
                                               Click(orphans, "btnCancel")
                                           End Sub)
        Assert.Equal("MessageBoxForm|You have not assigned any of the form results in this list. There is nothing to import!", opened(0))
        Assert.False(orphans.Visible)
        ' The result stays waiting on the service.
        Assert.Equal(1, Waiting(form, user))
    End Sub

    ''' <summary>Opens the form's import settings from the main window once for each step, which
    ''' sets the window before OK is pressed.</summary>
    Private Function SettingsWindow(ByVal form As AutoFormV2, ParamArray steps As Action(Of Form)()) As List(Of String)
        ' The main window's action opens the settings once per step, and each opening dequeues the
        ' next step before OK. With two steps, the first window runs step one and the second
        ' window runs step two, and the queue ends empty.
        Dim queue As New Queue(Of Action(Of Form))(steps)
        Return Host.Main(Sub(f)
                             WebFormsV2Host.SelectForm(f, form.Name)
                             For Each s In steps
                                 WebFormsV2Host.Menu(f, "mnuEditImportSettings")
                             Next
                         End Sub, New Dictionary(Of String, Func(Of Form, Boolean)) From {
            {"frmImportSettings", Function(f)
                                      queue.Dequeue()(f)
                                      Return Click(f, "btnOK")
                                  End Function}})
    End Function

    <Fact>
    Public Sub TheSavedHistoryTypeShowsWhenTheImportSettingsAreReopenedAndTheImportRecordsIt()
        Dim user = Host.Account()
        Dim form = ContactForm(user, Unique("History type V2 "))
        Dim shown As String = Nothing
        ' A result that is not the first of its activity type.
        Dim opened = SettingsWindow(form, Sub(f)
                                              WebFormsV2Host.Find(Of CheckBox)(f, "chkCreateHistory").Checked = True
                                              Dim types = WebFormsV2Host.Find(Of ComboBox)(f, "cboHistoryResults")
                                              types.SelectedItem = types.Items.Cast(Of Act.Framework.Histories.HistoryType)().Single(Function(t) t.Name = "Call Completed")
                                          End Sub, Sub(f) shown = WebFormsV2Host.Find(Of ComboBox)(f, "cboHistoryResults").Text)
        ' Two settings windows opened one after the other, then the main window closed.
        Assert.Equal({"frmImportSettings", "frmImportSettings", "frmMain"}, opened)
        Assert.Equal("Call Completed", shown)
        Dim last = Unique("Called")
        Host.Submit(form, "Cora", last)
        Host.Import(form)
        ' The imported contact has exactly one history, of the saved type.
        Assert.Equal({"Call Completed"}, Framework.Histories.GetHistories(Nothing, Contacts(last).Single(), Nothing, True).Cast(Of Act.Framework.Histories.History)().Select(Function(h) h.HistoryType.Name))
    End Sub

    <Fact>
    Public Sub EveryResultImportedGetsTheDefaultActivity()
        Dim user = Host.Paid(Host.Account())
        Dim form = ContactForm(user, Unique("Activity V2 "))
        ' A single opening checks only the box that creates an activity.
        SettingsWindow(form, Sub(f) WebFormsV2Host.Find(Of CheckBox)(f, "chkCreateActivity").Checked = True)
        Dim last = Unique("Follow-up")
        Host.Submit(form, "One", last)
        Host.Submit(form, "Two", last)
        Host.Import(form)
        Assert.Equal({"One", "Two"}, Contacts(last).Select(Function(c) c.FirstName).OrderBy(Function(x) x))
        ' Each of the two imported contacts has exactly one activity.
        Assert.All(Contacts(last), Sub(c) Assert.Single(Framework.Activities.GetActivitiesForContact(c, Nothing).Cast(Of Object)()))
        Assert.Equal(0, Waiting(form, user))
    End Sub
End Class
