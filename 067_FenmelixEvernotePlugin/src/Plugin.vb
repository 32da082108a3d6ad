Imports System.Text.RegularExpressions
Imports Microsoft.Win32
Imports Act.UI
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.EvernoteConnect.Thrift.Protocol
Imports Fenmelix.EvernoteConnect.Thrift.Transport
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.UserStore
Imports EDAMNoteStore = Fenmelix.EvernoteConnect.Evernote.EDAM.NoteStore

''' <summary>
''' The add-on's module: the add-on and the host,
''' the sign-in to the note-taking service (its token, user and note store), the templates per table,
''' the default notebooks, the log, and the jobs its commands and windows run (export the current record
''' or the selected activities, import a note or the cleared activity notes).
''' </summary>
Friend Module Plugin
    Friend ACTAPPL As ActApplication
    Friend ThisAddon As New FenmelixAddon("Evernote Plugin for Act!")
    Friend AddonCommandInterface As Command
    Friend Log As TraceLog

    Friend AuthToken As String
    Friend NoteStore As EDAMNoteStore.NoteStore.Client
    Friend User As User
    Friend isLogged As Boolean

    Friend DataFolder As String
    Friend DefaultExportNoteNotebook As Notebook
    Friend DefaultImportNoteNotebook As Notebook
    ''' <summary>The title and content templates of each table; the activities' one under Activity and
    ''' tTimelessActivities (the name the activity export reads it by).</summary>
    Friend Templates As New Dictionary(Of TableType, Template)

    ''' <summary>The service's address: the setting HKCU\Software\Fenmelix\EvernoteServerURL, else the
    ''' service's own.</summary>
    Friend ReadOnly Property ServerURL As String
        Get
            Dim url = CStr(Registry.GetValue("HKEY_CURRENT_USER\Software\Fenmelix", "EvernoteServerURL", ""))
            Return If(String.IsNullOrEmpty(url), "https://www.evernote.com", url)
        End Get
    End Property

#Region "Sign-in"
    ''' <summary>Signs in with the kept token, else through the sign-in window; then reads the user and
    ''' opens the user's note store. False when there is no token or the service refuses it.</summary>
    Friend Function LoginEvernote() As Boolean
        If String.IsNullOrEmpty(AuthToken) Then AuthToken = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DEVELOPER_TOKEN)
        If String.IsNullOrEmpty(AuthToken) Then
            Try
                Using f As New LoginForm
                    If f.ShowDialog() <> DialogResult.OK Then Return False
                End Using
            Catch ex As Exception
                Log.Write("Unable to show the sign-in window: " & ex.Message)
                Return False
            End Try
        End If
        Try
            Dim userStore As New UserStore.Client(New TBinaryProtocol(New THttpClient(New Uri(ServerURL & "/edam/user"))))
            User = userStore.getUser(AuthToken)
            NoteStore = New EDAMNoteStore.NoteStore.Client(New TBinaryProtocol(New THttpClient(New Uri(userStore.getNoteStoreUrl(AuthToken)))))
            isLogged = True
        Catch ex As Exception
            Log.Write("Unable to sign in: " & ex.Message)
            isLogged = False
            Return False
        End Try
        DefaultExportNoteNotebook = FindNotebook(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DEFAULT_EXPORTNOTE_NOTEBOOK))
        DefaultImportNoteNotebook = FindNotebook(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DEFAULT_IMPORTNOTE_NOTEBOOK))
        Return True
    End Function

    ''' <summary>Forgets the kept token and signs in again.</summary>
    Friend Sub LoginUnderOtherAccount()
        ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.DEVELOPER_TOKEN, ApplicationSettings.Location.User)
        AuthToken = Nothing
        NoteStore = Nothing
        User = Nothing
        isLogged = False
        LoginEvernote()
    End Sub
#End Region

#Region "Notebooks, tags, notes"
    Friend Function GetNotebooks() As List(Of Notebook)
        Return NoteStore.listNotebooks(AuthToken).OrderBy(Function(n) n.Name).ToList()
    End Function

    Private Function FindNotebook(ByVal guid As String) As Notebook
        If String.IsNullOrEmpty(guid) Then Return Nothing
        Return GetNotebooks().FirstOrDefault(Function(n) n.Guid = guid)
    End Function

    Friend Function GetTags() As List(Of Tag)
        Return NoteStore.listTags(AuthToken).OrderBy(Function(t) t.Name).ToList()
    End Function

    ''' <summary>Creates a tag typed by the user; Nothing when the service refuses it.</summary>
    Friend Function SaveNewTag(ByVal newTag As Tag) As Tag
        Try
            Return NoteStore.createTag(AuthToken, newTag)
        Catch ex As Exception
            Log.Write("Unable to create the tag " & newTag.Name & ". Cause: " & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>The inside of a note's en-note element.</summary>
    Friend Function GetHTMLNoteContent(ByVal content As String) As String
        If content Is Nothing Then Return String.Empty
        Dim start = content.IndexOf("<en-note")
        If start < 0 Then Return content
        start = content.IndexOf(">", start) + 1
        Dim finish = content.LastIndexOf("</en-note>")
        Return If(finish < start, content.Substring(start), content.Substring(start, finish - start))
    End Function

    Friend Function GetNoteContentInTextFormat(ByVal content As String) As String
        Return ConvertHTMLToText(GetHTMLNoteContent(content))
    End Function

    ''' <summary>Text of a note's markup: a break, a block's end or a "|" (the add-on's line mark) is a
    ''' line; tags are dropped and entities decoded.</summary>
    Friend Function ConvertHTMLToText(ByVal html As String) As String
        If html Is Nothing Then Return String.Empty
        Dim text = html.Replace(vbCr, "").Replace(vbLf, "").Replace("|", vbCrLf)
        text = Regex.Replace(text, "<br[^>]*>|</div>|</p>|</li>", vbCrLf, RegexOptions.IgnoreCase)
        text = Regex.Replace(text, "<[^>]*>", "")
        Return Net.WebUtility.HtmlDecode(text).Trim()
    End Function

    ''' <summary>A time of the service (milliseconds since 1970, UTC) as a local date.</summary>
    Friend Function LongToDate(ByVal value As Long) As Date
        Return New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddMilliseconds(value).ToLocalTime()
    End Function

    Friend Function SaveDownloadedFileToComputer(ByVal content As Byte(), ByVal path As String) As Boolean
        If content Is Nothing Then Return False
        Try
            IO.File.WriteAllBytes(path, content)
            Return True
        Catch ex As Exception
            Log.Write("Unable to save " & path & ". Cause: " & ex.Message)
            Return False
        End Try
    End Function
#End Region

#Region "Templates"
    Private ReadOnly Property TemplatesFile As String
        Get
            Return IO.Path.Combine(DataFolder, "Templates.xml")
        End Get
    End Property

    ''' <summary>Reads the templates from the data folder's Templates.xml (lines kept as "|"), else the
    ''' plain ones: the record's name as title, a few fields as content.</summary>
    Friend Sub LoadTemplates()
        Dim defaults As New Dictionary(Of TableType, String()) From {
            {TableType.Contact, {"[Contact]", "[Contact]|[Company]|[Phone]|[E-mail]"}},
            {TableType.Company, {"[Company]", "[Company]|[Phone]"}},
            {TableType.Group, {"[Group]", "[Group]|[Description]"}},
            {TableType.Opportunity, {"[Opportunity Name]", "[Opportunity Name]|[Stage]|[Total]"}},
            {TableType.Activity, {"[Regarding]", "[Regarding]|[Start Date] [Start Time]"}}}
        Dim saved As XElement = Nothing
        Try
            If IO.File.Exists(TemplatesFile) Then saved = XElement.Load(TemplatesFile)
        Catch ex As Exception
            Log.Write("Unable to read " & TemplatesFile & ". Cause: " & ex.Message)
        End Try
        Templates.Clear()
        For Each table In defaults
            Dim element = saved?.Elements("Template").FirstOrDefault(Function(e) e.@Table = table.Key.ToString())
            Dim title = If(element?.@Title, table.Value(0))
            Dim content = If(element?.@Content, table.Value(1)).Replace("|", vbLf)
            Templates(table.Key) = If(table.Key = TableType.Activity, New ActivityTemplate(title, content), New Template(title, content))
        Next
        Templates(TableType.tTimelessActivities) = Templates(TableType.Activity)
    End Sub

    Friend Sub SaveTemplates()
        Dim root As New XElement("Templates")
        For Each table In {TableType.Contact, TableType.Company, TableType.Group, TableType.Opportunity, TableType.Activity}
            root.Add(New XElement("Template", New XAttribute("Table", table.ToString()), New XAttribute("Title", Templates(table).Title),
                                  New XAttribute("Content", Templates(table).Content.Replace(vbCrLf, "|").Replace(vbLf, "|"))))
        Next
        Try
            IO.Directory.CreateDirectory(DataFolder)
            root.Save(TemplatesFile)
        Catch ex As Exception
            MessageBox.Show("Unable to save the templates: " & ex.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "Jobs"
    Friend Sub ShowInterface(ByVal text As String)
        Using f As New frmMain
            f.ShowDialog()
        End Using
    End Sub

    ''' <summary>Exports the current record: its table's templates filled with its fields, in the export
    ''' window (notebook, tags, overwriting a note of the same title).</summary>
    Friend Sub ExportCurrentRecord(ByVal text As String)
        Dim record = GetCurrentRecord(ACTAPPL)
        If record Is Nothing Then
            MessageBox.Show("You need to be on a contact, company, group or opportunity record to export it!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If Not LoginEvernote() Then Return
        Dim tt = GetTableFromRecord(record, ACTAPPL)
        Using f As New frmExportNote(Template.GetTitle(tt, record), Template.GetContent(tt, record), String.Empty, True)
            f.ShowDialog()
        End Using
    End Sub

    ''' <summary>Exports the task list's selected activities, each a note in its day's notebook.</summary>
    Friend Sub ExportSelectedActivities(ByVal text As String)
        Dim view = TryCast(ACTAPPL.CurrentView, Act.UI.ActivityViews.TaskView)
        Dim activities = If(view Is Nothing, New List(Of Act.Framework.Activities.Activity), view.GetSelectedActivities().ToList())
        If activities.Count = 0 Then
            MessageBox.Show("You need to select at least one activity!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If Not LoginEvernote() Then Return
        Dim failedCount As Integer
        If Export.ExportActivities(activities, failedCount) Then
            MessageBox.Show(String.Format("{0} activit{1} exported to Evernote.", activities.Count, If(activities.Count > 1, "ies were", "y was")), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show(String.Format("{0} activit{1} could not be exported. Please see the log file for more details.", failedCount, If(failedCount > 1, "ies", "y")), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Friend Sub ImportActivitiesFromEvernote(ByVal sender As Object, ByVal e As EventArgs)
        If Not LoginEvernote() Then Return
        Using f As New frmImportActivities
            f.ShowDialog()
        End Using
    End Sub

    ''' <summary>Imports a chosen note into the current record (or the record it was exported from): its
    ''' text as a note of the record, its chosen files attached (those of the extensions set to the
    ''' note, the others to the Documents tab), the note deleted from the service if asked.</summary>
    Friend Sub ImportNoteFromEvernote()
        Dim target As Object = GetCurrentRecord(ACTAPPL)
        If target Is Nothing Then
            MessageBox.Show("You need to be on a contact, company, group or opportunity record to import a note!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If Not LoginEvernote() Then Return
        Dim chosen As EDAMNoteStore.NoteMetadata
        Using f As New frmSelectANote
            If f.ShowDialog() <> DialogResult.OK Then Return
            chosen = f.returnedNoteMetaData
        End Using
        Dim note As New ImportedNote(NoteStore.getNote(AuthToken, chosen.Guid, True, True, False, False))
        If note.ActRecord IsNot Nothing AndAlso Not isCurrentRecord(ACTAPPL, note.ActRecord) Then
            Using f As New frmNotIntendedRecord(GetName(note.ActRecord), GetName(target))
                Select Case f.ShowDialog()
                    Case DialogResult.Retry : target = note.ActRecord
                    Case DialogResult.Ignore
                    Case Else : Return
                End Select
            End Using
        End If
        Using f As New frmImportNoteContent(note, GetTableFromRecord(target, ACTAPPL))
            If f.ShowDialog() <> DialogResult.OK Then Return
            Dim actNote = ACTAPPL.ActFramework.Notes.InsertNote(target, f.returnedContent)
            Dim toNote = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.EXTENSIONS_TONOTE).Split(","c)
            For Each file In f.returnedFiles
                Dim name = IO.Path.GetFileName(file.Resource.Attributes.FileName)
                Dim path = IO.Path.Combine(IO.Path.GetTempPath(), name)
                If Not SaveDownloadedFileToComputer(file.GetContent(), path) Then Continue For
                If toNote.Contains(IO.Path.GetExtension(name).ToLower()) Then
                    If actNote.Attachment IsNot Nothing Then actNote = ACTAPPL.ActFramework.Notes.InsertNote(target, name)
                    actNote.Attachment = ACTAPPL.ActFramework.SupplementalFileManager.CreateAttachment(Act.Framework.SupplementalFiles.AttachmentMate.Note, path, name, False)
                    actNote.Update()
                Else
                    AttachDocument(target, path, name)
                End If
                Try
                    IO.File.Delete(path)
                Catch ex As Exception
                End Try
            Next
            If f.returnedDelete Then NoteStore.deleteNote(AuthToken, note.Guid)
        End Using
        MessageBox.Show("The note was imported successfully.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>Attaches a file to the record's Documents tab.</summary>
    Private Sub AttachDocument(ByVal record As Object, ByVal path As String, ByVal name As String)
        Dim fw = ACTAPPL.ActFramework
        Dim history = fw.Histories.CreateHistory()
        history.StartTime = Now
        history.EndTime = Now
        history.Regarding = name
        history.Attachment = fw.SupplementalFileManager.CreateAttachment(Act.Framework.SupplementalFiles.AttachmentMate.History, path, name, False)
        Dim ids = {CType(record, Act.Framework.MutableEntities.MutableEntity).ID}
        Select Case GetTableFromRecord(record, ACTAPPL)
            Case TableType.Contact : history.ContactList = fw.Contacts.GetContactsByID(Nothing, ids)
            Case TableType.Company : history.CompanyList = fw.Companies.GetCompaniesByID(Nothing, ids)
            Case TableType.Group : history.GroupList = fw.Groups.GetGroupsByID(Nothing, ids)
            Case TableType.Opportunity : history.OpportunityList = fw.Opportunities.GetOpportunitiesByID(Nothing, ids)
        End Select
        history.Update()
    End Sub
#End Region
End Module
