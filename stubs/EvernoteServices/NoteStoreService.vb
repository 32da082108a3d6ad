' Part of the note-taking service's stand-in: the account's note store, answering the calls the
' add-ons make (notebooks, notes with their content, tags and resources, searches, create, update,
' delete, expunge a notebook) on what it has been sent, kept in memory. A search's words are those the
' add-ons write: plain words (in the title or the text), "intitle:", "tag:", and "any:" before them for
' one match instead of all; words in double quotes count as one. The calls no add-on makes are not
' offered.
Imports System.Text.RegularExpressions
Imports Fenmelix.EvernoteConnect.Thrift
Imports Fenmelix.EvernoteConnect.Thrift.Protocol
Imports Fenmelix.EvernoteConnect.Thrift.Transport
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.NoteStore
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Error

Namespace EvernoteServices
    Public Class NoteStoreService
        Implements NoteStore.Iface

        Public ReadOnly Property Notebooks As New List(Of Notebook) From {New Notebook With {.Guid = Guid.NewGuid().ToString(), .Name = "My Notebook"}}
        ''' <summary>Every note sent, deleted ones too (inactive).</summary>
        Public ReadOnly Property Notes As New List(Of Note)
        Public ReadOnly Property Tags As New List(Of Tag)
        Private UpdateCount As Integer

        Private Shared Function Copy(Of T As {TBase, New})(ByVal struct As T) As T
            Dim buffer As New IO.MemoryStream()
            struct.Write(New TBinaryProtocol(New TStreamTransport(Nothing, buffer)))
            buffer.Position = 0
            Dim result As New T()
            result.Read(New TBinaryProtocol(New TStreamTransport(buffer, Nothing)))
            Return result
        End Function

        Private Shared Function Now() As Long
            Return CLng((DateTime.UtcNow - New DateTime(1970, 1, 1)).TotalMilliseconds)
        End Function

        Private Shared Function UserError(ByVal code As EDAMErrorCode, ByVal parameter As String) As EDAMUserException
            Return New EDAMUserException With {.ErrorCode = code, .Parameter = parameter}
        End Function

        Private Shared Function NotFound(ByVal identifier As String, ByVal key As String) As EDAMNotFoundException
            Return New EDAMNotFoundException With {.Identifier = identifier, .Key = key}
        End Function

        ''' <summary>
        ''' Every call below that throws this does nothing in this stub. The real note store carries
        ''' each of them out, so code that needs one of them can't be exercised against this server.
        ''' </summary>
        Private Shared Function NotOffered(ByVal name As String) As EDAMUserException
            Return UserError(EDAMErrorCode.UNKNOWN, name & " is not offered by this service")
        End Function

        Private Function FindNotebook(ByVal guid As String, ByVal identifier As String) As Notebook
            Dim found = Notebooks.FirstOrDefault(Function(n) n.Guid = guid)
            If found Is Nothing Then Throw NotFound(identifier, guid)
            Return found
        End Function

        Private Function FindNote(ByVal guid As String) As Note
            Dim found = Notes.FirstOrDefault(Function(n) n.Guid = guid)
            If found Is Nothing Then Throw NotFound("Note.guid", guid)
            Return found
        End Function

        ''' <summary>
        ''' The authentication token is ignored here and in every other call in this class. The real
        ''' service rejects a missing, expired or invalid token with an EDAMUserException.
        ''' </summary>
        Public Function listNotebooks(ByVal authenticationToken As String) As List(Of Notebook) Implements NoteStore.Iface.listNotebooks
            Return Notebooks.Select(Function(n) Copy(n)).ToList()
        End Function

        Public Function getNotebook(ByVal authenticationToken As String, ByVal guid As String) As Notebook Implements NoteStore.Iface.getNotebook
            Return Copy(FindNotebook(guid, "Notebook.guid"))
        End Function

        Public Function createNotebook(ByVal authenticationToken As String, ByVal notebook As Notebook) As Notebook Implements NoteStore.Iface.createNotebook
            If String.IsNullOrWhiteSpace(notebook.Name) Then Throw UserError(EDAMErrorCode.DATA_REQUIRED, "Notebook.name")
            If Notebooks.Any(Function(n) String.Equals(n.Name, notebook.Name, StringComparison.OrdinalIgnoreCase)) Then Throw UserError(EDAMErrorCode.DATA_CONFLICT, "Notebook.name")
            ' The real service also gives a new notebook an update sequence number and raises the
            ' account's count. Here UpdateCount stays as it was, and the notebook gets only a
            ' guid.
            notebook.Guid = Guid.NewGuid().ToString()
            Notebooks.Add(notebook)
            Return Copy(notebook)
        End Function

        ''' <summary>Removes the notebook and the notes in it.</summary>
        Public Function expungeNotebook(ByVal authenticationToken As String, ByVal guid As String) As Integer Implements NoteStore.Iface.expungeNotebook
            Notebooks.Remove(FindNotebook(guid, "Notebook.guid"))
            Notes.RemoveAll(Function(n) n.NotebookGuid = guid)
            UpdateCount += 1
            Return UpdateCount
        End Function

        Public Function listTags(ByVal authenticationToken As String) As List(Of Tag) Implements NoteStore.Iface.listTags
            Return Tags.Select(Function(t) Copy(t)).ToList()
        End Function

        Public Function createTag(ByVal authenticationToken As String, ByVal tag As Tag) As Tag Implements NoteStore.Iface.createTag
            If String.IsNullOrWhiteSpace(tag.Name) Then Throw UserError(EDAMErrorCode.DATA_REQUIRED, "Tag.name")
            If Tags.Any(Function(t) String.Equals(t.Name, tag.Name, StringComparison.OrdinalIgnoreCase)) Then Throw UserError(EDAMErrorCode.DATA_CONFLICT, "Tag.name")
            ' As with notebooks, the new tag gets only a guid here. Unlike the real service, the
            ' update count is not raised and no update sequence number is set.
            tag.Guid = Guid.NewGuid().ToString()
            Tags.Add(tag)
            Return Copy(tag)
        End Function

        ''' <summary>A note's title, its content (well-formed ENML), its notebook and tags (existing ones),
        ''' its resources (each given a guid, and its data's hash and size).</summary>
        Private Sub Check(ByVal note As Note)
            If String.IsNullOrWhiteSpace(note.Title) Then Throw UserError(EDAMErrorCode.DATA_REQUIRED, "Note.title")
            If note.Content Is Nothing Then Throw UserError(EDAMErrorCode.DATA_REQUIRED, "Note.content")
            Try
                ' Only well-formedness and an en-note root are checked here, and the DTD is
                ' skipped. The real service also rejects content whose elements or attributes are
                ' not allowed by the ENML DTD.
                Using reader = Xml.XmlReader.Create(New IO.StringReader(note.Content), New Xml.XmlReaderSettings With {.DtdProcessing = Xml.DtdProcessing.Ignore})
                    Dim root = XDocument.Load(reader).Root
                    If root.Name.LocalName <> "en-note" Then Throw UserError(EDAMErrorCode.BAD_DATA_FORMAT, "Note.content")
                End Using
            Catch ex As Xml.XmlException
                Throw UserError(EDAMErrorCode.BAD_DATA_FORMAT, "Note.content")
            End Try
            If note.NotebookGuid Is Nothing Then note.NotebookGuid = Notebooks(0).Guid
            FindNotebook(note.NotebookGuid, "Note.notebookGuid")
            ' Only TagGuids are read here, and a note's TagNames is ignored. The real createNote
            ' and updateNote also accept tag names and create any tag that doesn't exist yet.
            For Each tagGuid In If(note.TagGuids, New List(Of String))
                If Not Tags.Any(Function(t) t.Guid = tagGuid) Then Throw NotFound("Tag.guid", tagGuid)
            Next
            For Each resource In If(note.Resources, New List(Of Resource))
                If resource.Guid Is Nothing Then resource.Guid = Guid.NewGuid().ToString()
                resource.NoteGuid = note.Guid
                If resource.Data?.Body IsNot Nothing Then
                    resource.Data.Size = resource.Data.Body.Length
                    resource.Data.BodyHash = Security.Cryptography.MD5.Create().ComputeHash(resource.Data.Body)
                End If
            Next
            note.ContentLength = note.Content.Length
            UpdateCount += 1
            note.UpdateSequenceNum = UpdateCount
            note.Updated = Now()
        End Sub

        Public Function createNote(ByVal authenticationToken As String, ByVal note As Note) As Note Implements NoteStore.Iface.createNote
            note.Guid = Guid.NewGuid().ToString()
            Check(note)
            ' Any Created or Updated time the caller sent is overwritten here by the time of this
            ' call. The real service keeps the timestamps a client supplies.
            note.Created = note.Updated
            note.Active = True
            note.Deleted = 0
            Notes.Add(note)
            Return Copy(note)
        End Function

        ''' <summary>Replaces the stored note's title, content, notebook, tags and resources by those sent.</summary>
        Public Function updateNote(ByVal authenticationToken As String, ByVal note As Note) As Note Implements NoteStore.Iface.updateNote
            If note.Guid Is Nothing Then Throw UserError(EDAMErrorCode.DATA_REQUIRED, "Note.guid")
            Dim stored = FindNote(note.Guid)
            Check(note)
            stored.Title = note.Title
            stored.Content = note.Content
            stored.ContentLength = note.ContentLength
            stored.NotebookGuid = note.NotebookGuid
            stored.TagGuids = note.TagGuids
            stored.Resources = note.Resources
            stored.Updated = note.Updated
            stored.UpdateSequenceNum = note.UpdateSequenceNum
            Return Copy(stored)
        End Function

        Public Function getNote(ByVal authenticationToken As String, ByVal guid As String, ByVal withContent As Boolean, ByVal withResourcesData As Boolean, ByVal withResourcesRecognition As Boolean, ByVal withResourcesAlternateData As Boolean) As Note Implements NoteStore.Iface.getNote
            Dim note = Copy(FindNote(guid))
            If Not withContent Then note.Content = Nothing
            If Not withResourcesData Then
                For Each resource In If(note.Resources, New List(Of Resource))
                    If resource.Data IsNot Nothing Then resource.Data.Body = Nothing
                Next
            End If
            note.TagNames = Tags.Where(Function(t) note.TagGuids IsNot Nothing AndAlso note.TagGuids.Contains(t.Guid)).Select(Function(t) t.Name).ToList()
            Return note
        End Function

        Public Function getResource(ByVal authenticationToken As String, ByVal guid As String, ByVal withData As Boolean, ByVal withRecognition As Boolean, ByVal withAttributes As Boolean, ByVal withAlternateData As Boolean) As Resource Implements NoteStore.Iface.getResource
            Dim found = Notes.Where(Function(n) n.Resources IsNot Nothing).SelectMany(Function(n) n.Resources).FirstOrDefault(Function(r) r.Guid = guid)
            If found Is Nothing Then Throw NotFound("Resource.guid", guid)
            Dim resource = Copy(found)
            If Not withData AndAlso resource.Data IsNot Nothing Then resource.Data.Body = Nothing
            If Not withAttributes Then resource.Attributes = Nothing
            Return resource
        End Function

        ''' <summary>Moves the note to the trash: it stays, inactive, and no search finds it.</summary>
        Public Function deleteNote(ByVal authenticationToken As String, ByVal guid As String) As Integer Implements NoteStore.Iface.deleteNote
            Dim note = FindNote(guid)
            note.Active = False
            note.Deleted = Now()
            UpdateCount += 1
            note.UpdateSequenceNum = UpdateCount
            Return UpdateCount
        End Function

        ''' <summary>The active notes the filter finds, in its order.</summary>
        Public Function Search(ByVal filter As NoteFilter) As List(Of Note)
            Dim found = Notes.Where(Function(n) n.Active AndAlso (filter.NotebookGuid Is Nothing OrElse n.NotebookGuid = filter.NotebookGuid))
            Dim terms = Regex.Matches(If(filter.Words, ""), "[^\s""]*""[^""]*""?|\S+").Cast(Of Match)().Select(Function(m) m.Value.Replace("""", "")).ToList()
            Dim any = terms.Count > 0 AndAlso terms(0) = "any:"
            If any Then terms.RemoveAt(0)
            If terms.Count > 0 Then found = found.Where(Function(n) If(any, terms.Any(Function(t) Matches(n, t)), terms.All(Function(t) Matches(n, t))))
            Dim key As Func(Of Note, Object)
            ' Any order other than UPDATED or TITLE falls back to creation time here. This
            ' includes RELEVANCE and UPDATE_SEQUENCE_NUMBER, which the real service sorts by their
            ' own keys.
            Select Case CType(filter.Order, NoteSortOrder)
                Case NoteSortOrder.UPDATED : key = Function(n) n.Updated
                Case NoteSortOrder.TITLE : key = Function(n) n.Title
                Case Else : key = Function(n) n.Created
            End Select
            Return If(filter.Ascending, found.OrderBy(key), found.OrderByDescending(key)).ToList()
        End Function

        Private Function Matches(ByVal note As Note, ByVal term As String) As Boolean
            Dim has = Function(text As String, word As String) text IsNot Nothing AndAlso text.IndexOf(word, StringComparison.OrdinalIgnoreCase) >= 0
            If term.StartsWith("intitle:") Then Return has(note.Title, term.Substring(8))
            If term.StartsWith("tag:") Then Return Tags.Any(Function(t) note.TagGuids IsNot Nothing AndAlso note.TagGuids.Contains(t.Guid) AndAlso String.Equals(t.Name, term.Substring(4), StringComparison.OrdinalIgnoreCase))
            ' Any other term is matched as plain text, case-insensitively, anywhere in the title
            ' or in the content with its tags replaced by spaces. That includes terms the real
            ' search grammar treats as operators, such as notebook:, created: or a leading - for
            ' negation.
            Return has(note.Title, term) OrElse has(Regex.Replace(If(note.Content, ""), "<[^>]*>", " "), term)
        End Function

        Public Function findNotes(ByVal authenticationToken As String, ByVal filter As NoteFilter, ByVal offset As Integer, ByVal maxNotes As Integer) As NoteList Implements NoteStore.Iface.findNotes
            Dim found = Search(filter)
            Return New NoteList With {.StartIndex = offset, .TotalNotes = found.Count, .Notes = found.Skip(offset).Take(maxNotes).Select(Function(n) Copy(n)).ToList()}
        End Function

        Public Function findNotesMetadata(ByVal authenticationToken As String, ByVal filter As NoteFilter, ByVal offset As Integer, ByVal maxNotes As Integer, ByVal resultSpec As NotesMetadataResultSpec) As NotesMetadataList Implements NoteStore.Iface.findNotesMetadata
            Dim found = Search(filter)
            ' Only the guid, the title and the updated time are filled in. The resultSpec's other
            ' include flags, such as created, notebook guid or tag guids, are ignored, whereas the
            ' real service returns those fields when asked.
            Return New NotesMetadataList With {.StartIndex = offset, .TotalNotes = found.Count, .Notes = found.Skip(offset).Take(maxNotes).Select(Function(n) New NoteMetadata With {
                .Guid = n.Guid, .Title = If(resultSpec.IncludeTitle, n.Title, Nothing), .Updated = If(resultSpec.IncludeUpdated, n.Updated, 0)}).ToList()}
        End Function

        Public Function createLinkedNotebook(ByVal authenticationToken As String, ByVal linkedNotebook As LinkedNotebook) As LinkedNotebook Implements NoteStore.Iface.createLinkedNotebook
            Throw NotOffered("createLinkedNotebook")
        End Function

        Public Function createSearch(ByVal authenticationToken As String, ByVal search As SavedSearch) As SavedSearch Implements NoteStore.Iface.createSearch
            Throw NotOffered("createSearch")
        End Function

        Public Function createSharedNotebook(ByVal authenticationToken As String, ByVal sharedNotebook As SharedNotebook) As SharedNotebook Implements NoteStore.Iface.createSharedNotebook
            Throw NotOffered("createSharedNotebook")
        End Function

        Public Sub emailNote(ByVal authenticationToken As String, ByVal parameters As NoteEmailParameters) Implements NoteStore.Iface.emailNote
            Throw NotOffered("emailNote")
        End Sub

        Public Function expungeInactiveNotes(ByVal authenticationToken As String) As Integer Implements NoteStore.Iface.expungeInactiveNotes
            Throw NotOffered("expungeInactiveNotes")
        End Function

        Public Function expungeLinkedNotebook(ByVal authenticationToken As String, ByVal guid As String) As Integer Implements NoteStore.Iface.expungeLinkedNotebook
            Throw NotOffered("expungeLinkedNotebook")
        End Function

        Public Function expungeNote(ByVal authenticationToken As String, ByVal guid As String) As Integer Implements NoteStore.Iface.expungeNote
            Throw NotOffered("expungeNote")
        End Function

        Public Function expungeNotes(ByVal authenticationToken As String, ByVal noteGuids As List(Of String)) As Integer Implements NoteStore.Iface.expungeNotes
            Throw NotOffered("expungeNotes")
        End Function

        Public Function expungeSearch(ByVal authenticationToken As String, ByVal guid As String) As Integer Implements NoteStore.Iface.expungeSearch
            Throw NotOffered("expungeSearch")
        End Function

        Public Function expungeSharedNotebooks(ByVal authenticationToken As String, ByVal sharedNotebookIds As List(Of Long)) As Integer Implements NoteStore.Iface.expungeSharedNotebooks
            Throw NotOffered("expungeSharedNotebooks")
        End Function

        Public Function expungeTag(ByVal authenticationToken As String, ByVal guid As String) As Integer Implements NoteStore.Iface.expungeTag
            Throw NotOffered("expungeTag")
        End Function

        Public Function findNoteCounts(ByVal authenticationToken As String, ByVal filter As NoteFilter, ByVal withTrash As Boolean) As NoteCollectionCounts Implements NoteStore.Iface.findNoteCounts
            Throw NotOffered("findNoteCounts")
        End Function

        Public Function findNoteOffset(ByVal authenticationToken As String, ByVal filter As NoteFilter, ByVal guid As String) As Integer Implements NoteStore.Iface.findNoteOffset
            Throw NotOffered("findNoteOffset")
        End Function

        Public Function findRelated(ByVal authenticationToken As String, ByVal query As RelatedQuery, ByVal resultSpec As RelatedResultSpec) As RelatedResult Implements NoteStore.Iface.findRelated
            Throw NotOffered("findRelated")
        End Function

        Public Function getDefaultNotebook(ByVal authenticationToken As String) As Notebook Implements NoteStore.Iface.getDefaultNotebook
            Throw NotOffered("getDefaultNotebook")
        End Function

        Public Function getFilteredSyncChunk(ByVal authenticationToken As String, ByVal afterUSN As Integer, ByVal maxEntries As Integer, ByVal filter As SyncChunkFilter) As SyncChunk Implements NoteStore.Iface.getFilteredSyncChunk
            Throw NotOffered("getFilteredSyncChunk")
        End Function

        Public Function getLinkedNotebookSyncChunk(ByVal authenticationToken As String, ByVal linkedNotebook As LinkedNotebook, ByVal afterUSN As Integer, ByVal maxEntries As Integer, ByVal fullSyncOnly As Boolean) As SyncChunk Implements NoteStore.Iface.getLinkedNotebookSyncChunk
            Throw NotOffered("getLinkedNotebookSyncChunk")
        End Function

        Public Function getLinkedNotebookSyncState(ByVal authenticationToken As String, ByVal linkedNotebook As LinkedNotebook) As SyncState Implements NoteStore.Iface.getLinkedNotebookSyncState
            Throw NotOffered("getLinkedNotebookSyncState")
        End Function

        Public Function getNoteApplicationData(ByVal authenticationToken As String, ByVal guid As String) As LazyMap Implements NoteStore.Iface.getNoteApplicationData
            Throw NotOffered("getNoteApplicationData")
        End Function

        Public Function getNoteApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String) As String Implements NoteStore.Iface.getNoteApplicationDataEntry
            Throw NotOffered("getNoteApplicationDataEntry")
        End Function

        Public Function getNoteContent(ByVal authenticationToken As String, ByVal guid As String) As String Implements NoteStore.Iface.getNoteContent
            Throw NotOffered("getNoteContent")
        End Function

        Public Function getNoteSearchText(ByVal authenticationToken As String, ByVal guid As String, ByVal noteOnly As Boolean, ByVal tokenizeForIndexing As Boolean) As String Implements NoteStore.Iface.getNoteSearchText
            Throw NotOffered("getNoteSearchText")
        End Function

        Public Function getNoteTagNames(ByVal authenticationToken As String, ByVal guid As String) As List(Of String) Implements NoteStore.Iface.getNoteTagNames
            Throw NotOffered("getNoteTagNames")
        End Function

        Public Function getNoteVersion(ByVal authenticationToken As String, ByVal noteGuid As String, ByVal updateSequenceNum As Integer, ByVal withResourcesData As Boolean, ByVal withResourcesRecognition As Boolean, ByVal withResourcesAlternateData As Boolean) As Note Implements NoteStore.Iface.getNoteVersion
            Throw NotOffered("getNoteVersion")
        End Function

        Public Function getPublicNotebook(ByVal userId As Integer, ByVal publicUri As String) As Notebook Implements NoteStore.Iface.getPublicNotebook
            Throw NotOffered("getPublicNotebook")
        End Function

        Public Function getResourceAlternateData(ByVal authenticationToken As String, ByVal guid As String) As Byte() Implements NoteStore.Iface.getResourceAlternateData
            Throw NotOffered("getResourceAlternateData")
        End Function

        Public Function getResourceApplicationData(ByVal authenticationToken As String, ByVal guid As String) As LazyMap Implements NoteStore.Iface.getResourceApplicationData
            Throw NotOffered("getResourceApplicationData")
        End Function

        Public Function getResourceApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String) As String Implements NoteStore.Iface.getResourceApplicationDataEntry
            Throw NotOffered("getResourceApplicationDataEntry")
        End Function

        Public Function getResourceAttributes(ByVal authenticationToken As String, ByVal guid As String) As ResourceAttributes Implements NoteStore.Iface.getResourceAttributes
            Throw NotOffered("getResourceAttributes")
        End Function

        Public Function getResourceByHash(ByVal authenticationToken As String, ByVal noteGuid As String, ByVal contentHash As Byte(), ByVal withData As Boolean, ByVal withRecognition As Boolean, ByVal withAlternateData As Boolean) As Resource Implements NoteStore.Iface.getResourceByHash
            Throw NotOffered("getResourceByHash")
        End Function

        Public Function getResourceData(ByVal authenticationToken As String, ByVal guid As String) As Byte() Implements NoteStore.Iface.getResourceData
            Throw NotOffered("getResourceData")
        End Function

        Public Function getResourceRecognition(ByVal authenticationToken As String, ByVal guid As String) As Byte() Implements NoteStore.Iface.getResourceRecognition
            Throw NotOffered("getResourceRecognition")
        End Function

        Public Function getResourceSearchText(ByVal authenticationToken As String, ByVal guid As String) As String Implements NoteStore.Iface.getResourceSearchText
            Throw NotOffered("getResourceSearchText")
        End Function

        Public Function getSearch(ByVal authenticationToken As String, ByVal guid As String) As SavedSearch Implements NoteStore.Iface.getSearch
            Throw NotOffered("getSearch")
        End Function

        Public Function getSharedNotebookByAuth(ByVal authenticationToken As String) As SharedNotebook Implements NoteStore.Iface.getSharedNotebookByAuth
            Throw NotOffered("getSharedNotebookByAuth")
        End Function

        Public Function getSyncChunk(ByVal authenticationToken As String, ByVal afterUSN As Integer, ByVal maxEntries As Integer, ByVal fullSyncOnly As Boolean) As SyncChunk Implements NoteStore.Iface.getSyncChunk
            Throw NotOffered("getSyncChunk")
        End Function

        Public Function getSyncState(ByVal authenticationToken As String) As SyncState Implements NoteStore.Iface.getSyncState
            Throw NotOffered("getSyncState")
        End Function

        Public Function getSyncStateWithMetrics(ByVal authenticationToken As String, ByVal clientMetrics As ClientUsageMetrics) As SyncState Implements NoteStore.Iface.getSyncStateWithMetrics
            Throw NotOffered("getSyncStateWithMetrics")
        End Function

        Public Function getTag(ByVal authenticationToken As String, ByVal guid As String) As Tag Implements NoteStore.Iface.getTag
            Throw NotOffered("getTag")
        End Function

        Public Function listLinkedNotebooks(ByVal authenticationToken As String) As List(Of LinkedNotebook) Implements NoteStore.Iface.listLinkedNotebooks
            Throw NotOffered("listLinkedNotebooks")
        End Function

        Public Function listNoteVersions(ByVal authenticationToken As String, ByVal noteGuid As String) As List(Of NoteVersionId) Implements NoteStore.Iface.listNoteVersions
            Throw NotOffered("listNoteVersions")
        End Function

        Public Function listSearches(ByVal authenticationToken As String) As List(Of SavedSearch) Implements NoteStore.Iface.listSearches
            Throw NotOffered("listSearches")
        End Function

        Public Function listSharedNotebooks(ByVal authenticationToken As String) As List(Of SharedNotebook) Implements NoteStore.Iface.listSharedNotebooks
            Throw NotOffered("listSharedNotebooks")
        End Function

        Public Function listTagsByNotebook(ByVal authenticationToken As String, ByVal notebookGuid As String) As List(Of Tag) Implements NoteStore.Iface.listTagsByNotebook
            Throw NotOffered("listTagsByNotebook")
        End Function

        Public Function sendMessageToSharedNotebookMembers(ByVal authenticationToken As String, ByVal notebookGuid As String, ByVal messageText As String, ByVal recipients As List(Of String)) As Integer Implements NoteStore.Iface.sendMessageToSharedNotebookMembers
            Throw NotOffered("sendMessageToSharedNotebookMembers")
        End Function

        Public Function setNoteApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String, ByVal value As String) As Integer Implements NoteStore.Iface.setNoteApplicationDataEntry
            Throw NotOffered("setNoteApplicationDataEntry")
        End Function

        Public Function setResourceApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String, ByVal value As String) As Integer Implements NoteStore.Iface.setResourceApplicationDataEntry
            Throw NotOffered("setResourceApplicationDataEntry")
        End Function

        Public Function setSharedNotebookRecipientSettings(ByVal authenticationToken As String, ByVal sharedNotebookId As Long, ByVal recipientSettings As SharedNotebookRecipientSettings) As Integer Implements NoteStore.Iface.setSharedNotebookRecipientSettings
            Throw NotOffered("setSharedNotebookRecipientSettings")
        End Function

        Public Function shareNote(ByVal authenticationToken As String, ByVal guid As String) As String Implements NoteStore.Iface.shareNote
            Throw NotOffered("shareNote")
        End Function

        Public Sub stopSharingNote(ByVal authenticationToken As String, ByVal guid As String) Implements NoteStore.Iface.stopSharingNote
            Throw NotOffered("stopSharingNote")
        End Sub

        Public Function unsetNoteApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String) As Integer Implements NoteStore.Iface.unsetNoteApplicationDataEntry
            Throw NotOffered("unsetNoteApplicationDataEntry")
        End Function

        Public Function unsetResourceApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String) As Integer Implements NoteStore.Iface.unsetResourceApplicationDataEntry
            Throw NotOffered("unsetResourceApplicationDataEntry")
        End Function
    End Class
End Namespace
