' 067 EvernotePlugin as the launcher joins it (its Plugin written from its callers), on the note-taking
' service's stand-in: the main window with the signed-in user, exporting the current record (templates,
' notebook, tags, link file, overwriting a note of the same title), exporting activities to a day
' notebook, importing a note into the record (or the record it was meant for), importing cleared
' activity notes as histories, preferences and templates, sync options; then the rules they rest on.
Imports Act.Framework.Activities
Imports Fenmelix.EvernotePlugin
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type
Imports Fenmelix.ACTExpo.ACTFunctions

<Collection("Evernote")>
Public Class EvernotePluginTests
    ''' <summary>
    ''' The shared host keeps one started app, one test server and the plug-in's static Plugin state
    ''' across all tests, so tests restore whatever they change.
    ''' </summary>
    Private ReadOnly F As EvernoteHost

    Public Sub New(ByVal host As EvernoteHost)
        F = host
        ' Each test starts on the contact detail view showing the contact with this id. The export
        ' and import tests rely on it being the current contact.
        F.App.ShowDetailView("Contact")
        F.App.UIContactManager.ShowContact(F.App.ActFramework.Contacts.GetContactsByID(Nothing, {New Guid("c0000000-0000-4000-8000-000000000001")})(0))
    End Sub

    Private Function Activity(ByVal regarding As String) As Activity
        ' Finds the one activity with that Regarding in a wide date range. Single throws if none
        ' or several match, so Regarding values in the test data must be unique.
        Return F.App.ActFramework.Activities.GetActivities(New Date(2000, 1, 1), New Date(2100, 1, 1)).Cast(Of Activity)().Single(Function(a) a.Regarding = regarding)
    End Function

    Private Function NotesOf(ByVal record As Act.Framework.MutableEntities.MutableEntity) As String()
        ' Returns the text of each note attached to the record, to check which record an import
        ' landed on.
        Return F.App.ActFramework.Notes.GetNotes(Nothing, record, Nothing, True).Cast(Of Act.Framework.Notes.Note)().Select(Function(n) n.NoteText).ToArray()
    End Function

    <Fact>
    Public Sub SignedInThroughTheServicesPagesTheMainWindowShowsTheUser()
        ' Removing the kept token and clearing AuthToken and isLogged makes LoginEvernote go
        ' through LoginForm instead of reusing a stored token.
        Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.DEVELOPER_TOKEN, Fenmelix.ACTExpo.ApplicationSettings.Location.User)
        Plugin.AuthToken = Nothing
        Plugin.isLogged = False
        Dim signedIn As Boolean, opened As List(Of String)
        Try
            ' The LoginForm answer reads the form's private request token and requests the
            ' authorization page without following redirects. It takes the Location header as the
            ' callback address and passes it to the form's navigation handler, as a browser would.
            opened = EvernoteHost.Answer(Sub() signedIn = Plugin.LoginEvernote(), New Dictionary(Of String, Action(Of Form)) From {
                {"LoginForm", Sub(w)
                                  ' What the browser does (Mono has no engine for it): the authorization page, then its
                                  ' redirect to the add-on's callback address.
                                  Dim token = CType(GetType(LoginForm).GetField("requestToken", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(w), Token)
                                  Dim page = CType(Net.WebRequest.Create(Plugin.ServerURL & "/OAuth.action?oauth_token=" & token.Key), Net.HttpWebRequest)
                                  ' With redirects off, the response keeps the callback address in
                                  ' its Location header instead of the client requesting it.
                                  page.AllowAutoRedirect = False
                                  Dim callback = New Uri(page.GetResponse().Headers("Location"))
                                  GetType(LoginForm).GetMethod("wbLogin_Navigated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(w, {Nothing, New WebBrowserNavigatedEventArgs(callback)})
                              End Sub}})
        Finally
            ' The other tests sign in with a kept token.
            If Plugin.AuthToken Is Nothing Then Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DEVELOPER_TOKEN, "token", Fenmelix.ACTExpo.ApplicationSettings.Location.User)
        End Try
        Dim status As String = Nothing
        ' The windows opened during sign-in and those opened by the main-window command go into
        ' one list, so exactly LoginForm then frmMain must appear.
        opened.AddRange(EvernoteHost.FromMainWindow(Sub(f) status = f.lbStatus.Text, New Dictionary(Of String, Action(Of Form))))
        Assert.True(signedIn)
        Assert.Equal({"LoginForm", "frmMain"}, opened)
        Assert.Equal("Logged as """ & F.Server.User.Username & """", status)
        ' The sign-in must store the newest token the server issued as the developer token
        ' setting.
        Assert.Equal(F.Server.Tokens.Last(), Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DEVELOPER_TOKEN))
    End Sub

    ''' <summary>Runs the export command; the export window picks the account's first notebook and the tag.</summary>
    Private Function ExportContact(ByVal tag As String, ByRef title As String, ByRef content As String) As List(Of String)
        ' Locals capture the form's title and content because a VB lambda cannot use ByRef
        ' parameters. They are copied out after the command returns.
        Dim t As String = Nothing, c As String = Nothing
        Dim opened = EvernoteHost.Answer(Sub() F.App.RunCommand(EvernoteHost.Tools & "Export to Evernote"), New Dictionary(Of String, Action(Of Form)) From {
            {"frmExportNote", Sub(w)
                                  Dim x = CType(w, frmExportNote)
                                  t = x.txtTitle.Text : c = x.txtContent.Text
                                  ' Selecting a notebook opens frmNoteProperties, which is
                                  ' answered while this click runs. OK then starts the export.
                                  x.btnSelectNotebook.PerformClick()
                                  x.btnOK.PerformClick()
                              End Sub},
            {"frmNoteProperties", Sub(w)
                                      Dim p = CType(w, frmNoteProperties)
                                      ' Index 0 is the first notebook listed. The export test
                                      ' expects it to be the notebook whose name sorts first.
                                      p.cboNotebooks.SelectedIndex = 0
                                      p.txtAddTag.Text = tag
                                      ' The private KeyDown handler is called with Enter to add
                                      ' the typed tag, as pressing the key would.
                                      GetType(frmNoteProperties).GetMethod("txtAddTag_KeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(p, {p.txtAddTag, New KeyEventArgs(Keys.Enter)})
                                      p.btnOK.PerformClick()
                                  End Sub}})
        title = t : content = c
        Return opened
    End Function

    <Fact>
    Public Sub ExportsTheRecordAsANoteWithItsLinkFileAndOverwritesANoteOfTheSameTitle()
        Dim title As String = Nothing, content As String = Nothing
        Dim opened = ExportContact("Clients", title, content)
        ' Each message box is listed as its text after a bar, so the asserts fix both which
        ' windows opened and what they said.
        Assert.Equal({"frmExportNote", "frmNoteProperties", "MessageBoxForm|The note was created successfully in Evernote."}, opened)
        Assert.Equal("Chris Huffman", title)
        ' The title and content come from the contact template, one field per line joined with
        ' CRLF. In the stored note, each line ends with a CR and a br tag.
        Assert.Equal("Chris Huffman" & vbCrLf & "Demo Corp" & vbCrLf & "+1 (480) 555-0101" & vbCrLf & "chris@example.com" & vbCrLf, content)
        Dim note = F.Server.NoteStore.Notes.Single(Function(n) n.Active AndAlso n.Title = "Chris Huffman")
        Assert.Equal(F.Server.NoteStore.Notebooks.OrderBy(Function(n) n.Name).First().Guid, note.NotebookGuid)
        Assert.Contains("Demo Corp" & vbCr & "<br />", note.Content)
        ' The note carries the return-note marker and one attachment, ActLink.dat. Its JSON body
        ' names the record id under key r, and the note's content refers to it by the hex of its
        ' body hash.
        Assert.Contains("[BeginReturnNote]", note.Content)
        Assert.Equal("Clients", F.Server.NoteStore.Tags.Single(Function(t) t.Guid = note.TagGuids.Single()).Name)
        Dim link = note.Resources.Single()
        Assert.Equal("ActLink.dat", link.Attributes.FileName)
        Assert.Contains("""r"":""c0000000-0000-4000-8000-000000000001""", Text.Encoding.UTF8.GetString(link.Data.Body))
        Assert.Contains(BitConverter.ToString(link.Data.BodyHash).Replace("-", ""), note.Content)

        ' A second export with the same title asks whether to overwrite. The default answer gives
        ' Yes because the text ends in a question mark, and the same note stays the only active
        ' one with that title.
        opened = ExportContact("Clients", title, content)
        Assert.Equal({"frmExportNote", "frmNoteProperties", "MessageBoxForm|A note with the same title has been found. Do you want to overwrite it?", "MessageBoxForm|The note was updated successfully in Evernote."}, opened)
        Assert.Equal(note.Guid, F.Server.NoteStore.Notes.Single(Function(n) n.Active AndAlso n.Title = "Chris Huffman").Guid)
    End Sub

    <Fact>
    Public Sub ExportsTheSelectedActivityToItsDayNotebook()
        ' Only the row whose activity is Renewal call is selected before the command runs, so
        ' exactly one activity is exported.
        F.App.ShowTaskList()
        Dim grid = F.App.TaskView.Controls.Find("grid", True).OfType(Of DataGridView)().Single()
        grid.ClearSelection()
        For Each row As C1.Win.C1FlexGrid.Row In grid.Rows
            row.Selected = CType(row.DataSource, Activity).Regarding = "Renewal call"
        Next
        Dim opened = EvernoteHost.Answer(Sub() F.App.RunCommand(EvernoteHost.Tools & "Export Activities to Evernote"))
        Assert.Equal({"MessageBoxForm|1 activity was exported to Evernote."}, opened)
        ' The note goes into a notebook named after the activity's day. Its content shows the
        ' result options as to-do boxes, the contact's name and the return-note marker, and its
        ' link file's JSON has t set to 7.
        Dim notebook = F.Server.NoteStore.Notebooks.Single(Function(n) n.Name = "Activities 2027-01-11")
        Dim note = F.Server.NoteStore.Notes.Single(Function(n) n.NotebookGuid = notebook.Guid)
        Assert.Equal("Renewal call", note.Title)
        Assert.Contains("<div><en-todo></en-todo>Call Completed</div>", note.Content)
        Assert.Contains("Chris Huffman" & vbCr & "<br />", note.Content)
        Assert.Contains("[BeginReturnNote]", note.Content)
        Assert.Contains("""t"":7", Text.Encoding.UTF8.GetString(note.Resources.Single().Data.Body))
    End Sub

    <Fact>
    Public Sub ImportsAChosenNoteIntoTheRecordWithItsFilesAndDeletesIt()
        ' With .pdf set as the extension to keep with the note, scan.pdf must become the imported
        ' note's attachment, while minutes.txt ends up on a history.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.EXTENSIONS_TONOTE, ".pdf", Fenmelix.ACTExpo.ApplicationSettings.Location.User)
        Dim sent = F.AddNote("Budget meeting", "Budget for 2027" & vbLf & "approved", "minutes.txt", "scan.pdf")
        Dim listed As String() = Nothing, shown As String = Nothing
        Dim opened = EvernoteHost.FromMainWindow(Sub(m) m.btnImportNote.PerformClick(), New Dictionary(Of String, Action(Of Form)) From {
            {"frmSelectANote", Sub(w)
                                   Dim s = CType(w, frmSelectANote)
                                   ' Searching for Budget must list only this note, which is then
                                   ' chosen.
                                   s.txtSearchNote.Text = "Budget"
                                   s.btnSearch.PerformClick()
                                   listed = s.lvwNotes.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
                                   s.lvwNotes.Items(0).Selected = True
                                   s.btnOK.PerformClick()
                               End Sub},
            {"frmImportNoteContent", Sub(w)
                                         Dim c = CType(w, frmImportNoteContent)
                                         shown = c.txtContent.Text
                                         ' The import window shows the content with CRLF line
                                         ' ends, and the edited text is what gets saved. Ticking
                                         ' chkDelete must leave the server note inactive after the
                                         ' import.
                                         c.txtContent.Text &= " by the board"
                                         c.chkDelete.Checked = True
                                         c.btnOK.PerformClick()
                                     End Sub}})
        Assert.Equal({"frmMain", "frmSelectANote", "frmImportNoteContent", "MessageBoxForm|The note was imported successfully."}, opened)
        Assert.Equal({"Budget meeting"}, listed)
        Assert.Equal("Budget for 2027" & vbCrLf & "approved", shown)
        Dim contact = F.App.ApplicationState.CurrentContact
        Dim imported = F.App.ActFramework.Notes.GetNotes(Nothing, contact, Nothing, True).Cast(Of Act.Framework.Notes.Note)().Single(Function(n) n.NoteText.StartsWith("Budget"))
        Assert.Equal("Budget for 2027" & vbCrLf & "approved by the board", imported.NoteText)
        Assert.Equal("scan.pdf", imported.Attachment.DisplayName)
        Assert.Contains("minutes.txt", F.App.ActFramework.Histories.GetHistories(Nothing, contact, Nothing, True).Cast(Of Act.Framework.Histories.History)().Where(Function(h) h.Attachment IsNot Nothing).Select(Function(h) h.Attachment.DisplayName))
        Assert.False(F.Server.NoteStore.Notes.Single(Function(n) n.Guid = sent.Guid).Active)
    End Sub

    <Fact>
    Public Sub ANoteOfAnotherRecordIsImportedIntoTheIntendedOneWhenTheUserSwitches()
        Dim allison = F.App.ActFramework.Contacts.GetContactsByID(Nothing, {New Guid("c0000000-0000-4000-8000-000000000002")})(0)
        ' A note built with a link file for another contact, by id, while a different contact is
        ' current, makes the import warn and offer to switch.
        Dim note As New Note With {.Title = "Call back Allison"}
        Export.CreateNoteContent(note, "Call back next week")
        Export.AddRecordFile(note, allison)
        F.Server.NoteStore.createNote("token", note)
        Dim warning As String = Nothing
        Dim opened = EvernoteHost.FromMainWindow(Sub(m) m.btnImportNote.PerformClick(), New Dictionary(Of String, Action(Of Form)) From {
            {"frmSelectANote", Sub(w)
                                   Dim s = CType(w, frmSelectANote)
                                   s.txtSearchNote.Text = "Allison"
                                   s.btnSearch.PerformClick()
                                   s.lvwNotes.Items(0).Selected = True
                                   s.btnOK.PerformClick()
                               End Sub},
            {"frmNotIntendedRecord", Sub(w)
                                         warning = CType(w, frmNotIntendedRecord).Label1.Text
                                         ' Choosing the intended record makes the import land on
                                         ' that contact. chkReturnNote is cleared before OK.
                                         CType(w, frmNotIntendedRecord).btnSwitchIntended.PerformClick()
                                     End Sub},
            {"frmImportNoteContent", Sub(w)
                                         CType(w, frmImportNoteContent).chkReturnNote.Checked = False
                                         CType(w, frmImportNoteContent).btnOK.PerformClick()
                                     End Sub}})
        Assert.Equal({"frmMain", "frmSelectANote", "frmNotIntendedRecord", "frmImportNoteContent", "MessageBoxForm|The note was imported successfully."}, opened)
        Assert.Equal("This note was intended for ""Allison Mikola"", not for ""Chris Huffman"".", warning)
        Assert.Contains("Call back next week", NotesOf(allison))
    End Sub

    <Fact>
    Public Sub ImportsClearedActivityNotesAsHistoriesAndRemovesTheEmptiedNotebook()
        Dim activity = Me.Activity("Send contract")
        ' Exports the activity straight through Export to its day notebook, bypassing the task
        ' list and its command.
        Export.ExportActivities({activity}.ToList(), 0)
        Dim notebook = F.Server.NoteStore.Notebooks.Single(Function(n) n.Name = "Activities 2027-04-01")
        Dim note = F.Server.NoteStore.Notes.Single(Function(n) n.NotebookGuid = notebook.Guid)
        ' What the service's own client stores when the user ticks a box and writes the return note.
        note.Content = note.Content.Replace("<en-todo></en-todo>To-do Done", "<en-todo checked=""true""/>To-do Done").Replace("[EndReturnNote]", "Signed on Friday<br clear=""none""/>[EndReturnNote]")
        Dim opened = EvernoteHost.FromMainWindow(Sub(m) m.btnImportActivities.PerformClick(), New Dictionary(Of String, Action(Of Form)) From {
            {"frmImportActivities", Sub(w)
                                        Dim i = CType(w, frmImportActivities)
                                        ' Clearing chkOnlyPast and choosing the day notebook by
                                        ' Guid selects this note, and chkDeleteEvernoteNote asks
                                        ' for it to be deleted after the import.
                                        i.chkOnlyPast.Checked = False
                                        i.lstNotebooks.SelectedItem = i.lstNotebooks.Items.Cast(Of ActivityNotebook)().Single(Function(a) a.Notebook.Guid = notebook.Guid)
                                        i.chkDeleteEvernoteNote.Checked = True
                                        i.btnImport.PerformClick()
                                    End Sub},
            {"frmPBImportActivities", Sub(w)
                                          ' The progress window carries out the import. The answer
                                          ' pumps messages for up to 30 seconds until the window
                                          ' hides itself.
                                          Dim until = Date.Now.AddSeconds(30)
                                          While w.Visible AndAlso Date.Now < until
                                              Application.DoEvents()
                                              Threading.Thread.Sleep(10)
                                          End While
                                      End Sub}})
        Assert.Equal({"frmMain", "frmImportActivities", "frmPBImportActivities", "MessageBoxForm|All activity notes were imported successfully."}, opened)
        Dim history = F.App.ActFramework.Histories.GetHistories(Nothing, F.App.ApplicationState.CurrentContact, Nothing, True).Cast(Of Act.Framework.Histories.History)().Single(Function(h) h.Regarding = "Send contract")
        ' The ticked box's text becomes the history type's name, and the return note becomes the
        ' history's details. The activity must be cleared, and both the note and its emptied
        ' notebook removed from the server.
        Assert.Equal({"To-do Done", "Signed on Friday"}, {history.HistoryType.Name, history.Details})
        Assert.True(Me.Activity("Send contract").IsCleared)
        Assert.DoesNotContain(F.Server.NoteStore.Notes, Function(n) n.Guid = note.Guid)
        Assert.DoesNotContain(F.Server.NoteStore.Notebooks, Function(n) n.Guid = notebook.Guid)
    End Sub

    <Fact>
    Public Sub PreferencesKeepTheTemplatesTheDefaultNotebookAndTheExtensions()
        ' A fresh notebook with a unique name is created, to become the default export notebook.
        Dim leads = F.Server.NoteStore.createNotebook("token", New Notebook With {.Name = "A Leads " & Guid.NewGuid().ToString("N")})
        Try
            Dim opened = EvernoteHost.FromMainWindow(Sub(m) m.mnuPreferences.PerformClick(), New Dictionary(Of String, Action(Of Form)) From {
                {"frmPreferences", Sub(w)
                                       Dim p = CType(w, frmPreferences)
                                       p.cboDefaultExportNoteNotebook.SelectedItem = p.cboDefaultExportNoteNotebook.Items.Cast(Of Notebook)().Single(Function(n) n.Guid = leads.Guid)
                                       ' Extensions typed as PDF, .Docx must be stored as
                                       ' .pdf,.docx: lower-cased, given a leading dot and stripped
                                       ' of spaces.
                                       p.txtExtensions.Text = "PDF, .Docx"
                                       ' The company template button opens frmEditor, where only
                                       ' the title changes. The content stays [Company] then
                                       ' [Phone].
                                       p.btnCompanyTemplate.PerformClick()
                                       p.btnOK.PerformClick()
                                   End Sub},
                {"frmEditor", Sub(w)
                                  Dim e = CType(w, frmEditor)
                                  e.txtTitle.Text = "[Company] ([Industry])"
                                  e.btnOK.PerformClick()
                              End Sub}})
            Assert.Equal({"frmMain", "frmPreferences", "frmEditor"}, opened)
            Assert.Equal(leads.Guid, Plugin.DefaultExportNoteNotebook.Guid)
            Assert.Equal(".pdf,.docx", Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.EXTENSIONS_TONOTE))
            ' Templates are reloaded from disk to show that the edit was saved.
            Plugin.LoadTemplates()
            Assert.Equal("[Company] ([Industry])", Plugin.Templates(TableType.Company).Title)
            Assert.Equal("[Company]" & vbLf & "[Phone]", Plugin.Templates(TableType.Company).Content)
        Finally
            ' Deleting Templates.xml and reloading restores the templates other tests expect. The
            ' default notebook setting and its cached value are cleared too.
            IO.File.Delete(IO.Path.Combine(Plugin.DataFolder, "Templates.xml"))
            Plugin.LoadTemplates()
            Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.DEFAULT_EXPORTNOTE_NOTEBOOK, Fenmelix.ACTExpo.ApplicationSettings.Location.User)
            Plugin.DefaultExportNoteNotebook = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub SyncOptionsNameTheMasterDatabaseWhoseNotesCountAsThisOnes()
        ' The sync options live under the add-on's registry key. A note tagged with database
        ' Master starts out as not for the current database.
        Dim key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & "\Application")
        Dim fromMaster As New ImportedNote(New Note With {.Content = "<en-note/>"}) With {.DatabaseName = "Master"}
        Try
            Assert.False(fromMaster.IsForCurrentDatabase)
            Dim opened = EvernoteHost.FromMainWindow(Sub(m) m.mnuSyncEnvironment.PerformClick(), New Dictionary(Of String, Action(Of Form)) From {
                {"frmSyncOptions", Sub(w)
                                       ' Entering Master.pad must store Master under the value
                                       ' ActDemo, after which the same note counts as this
                                       ' database's.
                                       CType(w, frmSyncOptions).txtMasterDB.Text = "Master.pad"
                                       CType(w, frmSyncOptions).btnOK.PerformClick()
                                   End Sub}})
            Assert.Equal({"frmMain", "frmSyncOptions"}, opened)
            ' Under Mono a key held open misses what is written once another handle to it is closed.
            key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & "\Application")
            Assert.Equal("Master", key.GetValue("ActDemo"))
            Assert.True(fromMaster.IsForCurrentDatabase)
        Finally
            ' The value is removed so that other tests see no master database.
            key.DeleteValue("ActDemo", False)
        End Try
    End Sub

    <Fact>
    Public Sub TemplatesFillTheRecordsFieldsAndDropTheLinesOfEmptyOnes()
        Dim contact = F.App.ApplicationState.CurrentContact
        ' This contact's Web Site line is empty and is dropped, and the remaining lines join with
        ' CRLF. An unknown field in an activity template stays as literal text.
        Assert.Equal("Chris Huffman" & vbCrLf & "Tel: +1 (480) 555-0101", Template.GetData("[Contact]" & vbLf & "[Web Site]" & vbLf & "Tel: [Phone]", contact))
        Assert.Equal("Renewal call" & vbCrLf & "[Unknown]", Fenmelix.EvernotePlugin.ActivityTemplate.GetData("[Regarding]" & vbLf & "[Unknown]", Activity("Renewal call")))
    End Sub

    <Fact>
    Public Sub AnExportedNoteKeepsMarkupAsTextTakesAnEmptySummaryAndOverwritesOnlyTheVerySameTitle()
        ' The plug-in signs in with the kept token before the checks below.
        Plugin.LoginEvernote()
        Dim note As New Note With {.Title = "Call Chris back"}
        ' Markup characters in the text are escaped, and a trailing LF becomes a br tag.
        Export.CreateNoteContent(note, "Price < 100 & rising" & vbLf)
        note = F.Server.NoteStore.createNote("token", note)
        Assert.Contains("<en-note>Price &lt; 100 &amp; rising<br /></en-note>", note.Content)
        Dim found As Note = Nothing
        ' The searched title is only a prefix of the stored one, so no duplicate is found.
        Assert.False(Export.ExistsDuplicateNote("Call Chris", New Notebook With {.Guid = note.NotebookGuid}, found))
        Try
            ' With an empty contact template, the summary is two CRLFs. LoadTemplates in the
            ' Finally restores the template afterward.
            Plugin.Templates(TableType.Contact).Content = ""
            Assert.Equal(vbCrLf & vbCrLf, Export.GetRecordSummary(F.App.ApplicationState.CurrentContact))
        Finally
            Plugin.LoadTemplates()
        End Try
    End Sub

    <Fact>
    Public Sub AnActivityNoteCountsAsClearedByItsTickedBoxAndReturnsItsReturnNote()
        ' Only a to-do with checked="true" counts as ticked, and its text is the result. The
        ' return note is the text between the markers, with the br tags turned into CRLF.
        Dim ticked As New ImportedNote(New Note With {.Content = "<en-note><div><en-todo/>Call Attempted</div><div><en-todo checked=""true""/>Call Completed</div>[BeginReturnNote]<br clear=""none""/>Left a message<br clear=""none""/>Call again<br clear=""none""/>[EndReturnNote]</en-note>"})
        Assert.Equal("Call Completed", ticked.CheckedCheckboxText)
        Assert.Equal("Left a message" & vbCrLf & "Call again", ticked.ReturnNote.ContentText)
        ' A to-do with checked="false" counts as unticked, and without markers there is no return
        ' note. Concatenating with an empty string turns a missing database name into an empty
        ' one.
        Dim unticked As New ImportedNote(New Note With {.Content = "<en-note><div><en-todo/>Call Attempted</div><div><en-todo checked=""false""/>Call Completed</div></en-note>"})
        Assert.Null(unticked.CheckedCheckboxText)
        Assert.Null(unticked.ReturnNote)
        Assert.Equal(String.Empty, unticked.DatabaseName & "")
    End Sub
End Class
