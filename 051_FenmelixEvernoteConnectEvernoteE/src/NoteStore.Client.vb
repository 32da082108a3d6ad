' The Client's constructors, its calls (each sends its request and reads its reply) and the send_ and
' recv_ methods that the files beside this one lack, written as those are.
Partial Public Class NoteStore

  Partial Public Class Client

    ''' <summary>
    ''' A client that reads its replies from the protocol it writes its calls to.
    ''' </summary>
    Public Sub New(ByVal prot As TProtocol)
      ' Passes prot as both the input and the output protocol, so every reply is read from the
      ' same protocol the calls are written to.
      Me.New(prot, prot)
    End Sub

    ''' <summary>
    ''' Every recv_ method reads iprot_ and every send_ method writes oprot_. Keeping them apart
    ''' lets a caller supply one protocol per direction. The one-argument constructor makes both the
    ''' same object.
    ''' </summary>
    Public Sub New(ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      iprot_ = iprot
      oprot_ = oprot
    End Sub

    ''' <summary>
    ''' Each call is a blocking round trip: send_ writes and flushes the whole request on oprot_,
    ''' then recv_ reads the reply from iprot_. Replies are read in the order the calls went out, so
    ''' two calls on one client must not overlap, or one would read the other's reply.
    ''' recv_createLinkedNotebook throws a set user, not-found or system exception, checked in that
    ''' order.
    ''' </summary>
    Public Function createLinkedNotebook(ByVal authenticationToken As String, ByVal linkedNotebook As Evernote.EDAM.Type.LinkedNotebook) As Evernote.EDAM.Type.LinkedNotebook Implements Iface.createLinkedNotebook
      send_createLinkedNotebook(authenticationToken, linkedNotebook)
      Return recv_createLinkedNotebook()
    End Function

    ''' <summary>
    ''' The note returned is the one decoded from the reply, a different object from the note
    ''' argument, so the caller should keep the returned one. recv_createNote checks the user
    ''' exception, then the system exception, then the not-found exception.
    ''' </summary>
    Public Function createNote(ByVal authenticationToken As String, ByVal note As Evernote.EDAM.Type.Note) As Evernote.EDAM.Type.Note Implements Iface.createNote
      send_createNote(authenticationToken, note)
      Return recv_createNote()
    End Function

    ''' <summary>
    ''' recv_createNotebook knows only the user and system exceptions. A reply that carries neither
    ''' of them nor a success value ends in a MissingResult application exception.
    ''' </summary>
    Public Function createNotebook(ByVal authenticationToken As String, ByVal notebook As Evernote.EDAM.Type.Notebook) As Evernote.EDAM.Type.Notebook Implements Iface.createNotebook
      send_createNotebook(authenticationToken, notebook)
      Return recv_createNotebook()
    End Function

    ''' <summary>
    ''' Same shape as createNotebook: the saved search comes back decoded from the reply, and only
    ''' user and system exceptions are thrown from the reply body.
    ''' </summary>
    Public Function createSearch(ByVal authenticationToken As String, ByVal search As Evernote.EDAM.Type.SavedSearch) As Evernote.EDAM.Type.SavedSearch Implements Iface.createSearch
      send_createSearch(authenticationToken, search)
      Return recv_createSearch()
    End Function

    ''' <summary>
    ''' recv_createSharedNotebook checks the user, not-found and system exceptions in that order,
    ''' the same order createLinkedNotebook uses.
    ''' </summary>
    Public Function createSharedNotebook(ByVal authenticationToken As String, ByVal sharedNotebook As Evernote.EDAM.Type.SharedNotebook) As Evernote.EDAM.Type.SharedNotebook Implements Iface.createSharedNotebook
      send_createSharedNotebook(authenticationToken, sharedNotebook)
      Return recv_createSharedNotebook()
    End Function

    ''' <summary>
    ''' recv_createTag checks user, then system, then not-found. A reply that set both the system
    ''' and the not-found field would throw the system one.
    ''' </summary>
    Public Function createTag(ByVal authenticationToken As String, ByVal tag As Evernote.EDAM.Type.Tag) As Evernote.EDAM.Type.Tag Implements Iface.createTag
      send_createTag(authenticationToken, tag)
      Return recv_createTag()
    End Function

    ''' <summary>
    ''' The Integer is whatever success value the reply carries. recv_deleteNote throws when no
    ''' success value is set, so a returned 0 is a 0 the server sent, never a default.
    ''' </summary>
    Public Function deleteNote(ByVal authenticationToken As String, ByVal guid As String) As Integer Implements Iface.deleteNote
      send_deleteNote(authenticationToken, guid)
      Return recv_deleteNote()
    End Function

    ''' <summary>
    ''' A Sub, so there is no value to wait for. It returns normally once recv_emailNote has read a
    ''' reply with no exception field set.
    ''' </summary>
    Public Sub emailNote(ByVal authenticationToken As String, ByVal parameters As NoteEmailParameters) Implements Iface.emailNote
      send_emailNote(authenticationToken, parameters)
      recv_emailNote()
    End Sub

    ''' <summary>
    ''' Only the token is sent. recv_expungeInactiveNotes throws on a user or system exception and
    ''' has no not-found case.
    ''' </summary>
    Public Function expungeInactiveNotes(ByVal authenticationToken As String) As Integer Implements Iface.expungeInactiveNotes
      send_expungeInactiveNotes(authenticationToken)
      Return recv_expungeInactiveNotes()
    End Function

    ''' <summary>
    ''' The guid goes out exactly as given. recv_expungeLinkedNotebook checks the user, not-found
    ''' and system exceptions in that order.
    ''' </summary>
    Public Function expungeLinkedNotebook(ByVal authenticationToken As String, ByVal guid As String) As Integer Implements Iface.expungeLinkedNotebook
      send_expungeLinkedNotebook(authenticationToken, guid)
      Return recv_expungeLinkedNotebook()
    End Function

    ''' <summary>
    ''' Any rejection of the guid comes back as one of the reply's exception fields.
    ''' recv_expungeNote throws it, checking user before system before not-found.
    ''' </summary>
    Public Function expungeNote(ByVal authenticationToken As String, ByVal guid As String) As Integer Implements Iface.expungeNote
      send_expungeNote(authenticationToken, guid)
      Return recv_expungeNote()
    End Function

    ''' <summary>
    ''' Like expungeNote, the reply is checked for user, system and then not-found exceptions before
    ''' the MissingResult fallback.
    ''' </summary>
    Public Function expungeNotebook(ByVal authenticationToken As String, ByVal guid As String) As Integer Implements Iface.expungeNotebook
      send_expungeNotebook(authenticationToken, guid)
      Return recv_expungeNotebook()
    End Function

    ''' <summary>
    ''' The whole list of guids goes out in one request, and one reply answers for all of them. The
    ''' list object is handed to the arguments as it is.
    ''' </summary>
    Public Function expungeNotes(ByVal authenticationToken As String, ByVal noteGuids As List(Of String)) As Integer Implements Iface.expungeNotes
      send_expungeNotes(authenticationToken, noteGuids)
      Return recv_expungeNotes()
    End Function

    ''' <summary>
    ''' recv_expungeSearch follows the user, system, not-found order and returns the reply's
    ''' Integer.
    ''' </summary>
    Public Function expungeSearch(ByVal authenticationToken As String, ByVal guid As String) As Integer Implements Iface.expungeSearch
      send_expungeSearch(authenticationToken, guid)
      Return recv_expungeSearch()
    End Function

    ''' <summary>
    ''' The ids are Long values, unlike the String guids the other expunge calls take.
    ''' recv_expungeSharedNotebooks checks user, not-found, system.
    ''' </summary>
    Public Function expungeSharedNotebooks(ByVal authenticationToken As String, ByVal sharedNotebookIds As List(Of Long)) As Integer Implements Iface.expungeSharedNotebooks
      send_expungeSharedNotebooks(authenticationToken, sharedNotebookIds)
      Return recv_expungeSharedNotebooks()
    End Function

    ''' <summary>
    ''' recv_expungeTag checks user, system, not-found, so the tag calls share one order with
    ''' createTag.
    ''' </summary>
    Public Function expungeTag(ByVal authenticationToken As String, ByVal guid As String) As Integer Implements Iface.expungeTag
      send_expungeTag(authenticationToken, guid)
      Return recv_expungeTag()
    End Function

    ''' <summary>
    ''' withTrash travels as its own Boolean beside the filter. recv_findNoteCounts checks user,
    ''' system, not-found, and the counts object it returns is the one decoded from the reply.
    ''' </summary>
    Public Function findNoteCounts(ByVal authenticationToken As String, ByVal filter As NoteFilter, ByVal withTrash As Boolean) As NoteCollectionCounts Implements Iface.findNoteCounts
      send_findNoteCounts(authenticationToken, filter, withTrash)
      Return recv_findNoteCounts()
    End Function

    ''' <summary>
    ''' The filter and a guid go out in the same request, and the Integer is read back from the
    ''' reply.
    ''' </summary>
    Public Function findNoteOffset(ByVal authenticationToken As String, ByVal filter As NoteFilter, ByVal guid As String) As Integer Implements Iface.findNoteOffset
      send_findNoteOffset(authenticationToken, filter, guid)
      Return recv_findNoteOffset()
    End Function

    ''' <summary>
    ''' offset and maxNotes are forwarded untouched. The method does no paging of its own, so
    ''' getting further notes means calling again with another offset.
    ''' </summary>
    Public Function findNotes(ByVal authenticationToken As String, ByVal filter As NoteFilter, ByVal offset As Integer, ByVal maxNotes As Integer) As NoteList Implements Iface.findNotes
      send_findNotes(authenticationToken, filter, offset, maxNotes)
      Return recv_findNotes()
    End Function

    ''' <summary>
    ''' Takes the findNotes arguments plus a result spec. All five values are written into one
    ''' request, in the order they are passed.
    ''' </summary>
    Public Function findNotesMetadata(ByVal authenticationToken As String, ByVal filter As NoteFilter, ByVal offset As Integer, ByVal maxNotes As Integer, ByVal resultSpec As NotesMetadataResultSpec) As NotesMetadataList Implements Iface.findNotesMetadata
      send_findNotesMetadata(authenticationToken, filter, offset, maxNotes, resultSpec)
      Return recv_findNotesMetadata()
    End Function

    ''' <summary>
    ''' query and resultSpec go out together, and the RelatedResult returned is decoded from the
    ''' reply.
    ''' </summary>
    Public Function findRelated(ByVal authenticationToken As String, ByVal query As RelatedQuery, ByVal resultSpec As RelatedResultSpec) As RelatedResult Implements Iface.findRelated
      send_findRelated(authenticationToken, query, resultSpec)
      Return recv_findRelated()
    End Function

    ''' <summary>
    ''' Takes only the token. The notebook returned comes from the reply.
    ''' </summary>
    Public Function getDefaultNotebook(ByVal authenticationToken As String) As Evernote.EDAM.Type.Notebook Implements Iface.getDefaultNotebook
      send_getDefaultNotebook(authenticationToken)
      Return recv_getDefaultNotebook()
    End Function

    ''' <summary>
    ''' afterUSN, maxEntries and the filter are sent as given. Each call is one request and one
    ''' reply, so reading several chunks takes several calls.
    ''' </summary>
    Public Function getFilteredSyncChunk(ByVal authenticationToken As String, ByVal afterUSN As Integer, ByVal maxEntries As Integer, ByVal filter As SyncChunkFilter) As SyncChunk Implements Iface.getFilteredSyncChunk
      send_getFilteredSyncChunk(authenticationToken, afterUSN, maxEntries, filter)
      Return recv_getFilteredSyncChunk()
    End Function

    ''' <summary>
    ''' Sends the linked notebook object itself along with afterUSN, maxEntries and fullSyncOnly,
    ''' five values in one request.
    ''' </summary>
    Public Function getLinkedNotebookSyncChunk(ByVal authenticationToken As String, ByVal linkedNotebook As Evernote.EDAM.Type.LinkedNotebook, ByVal afterUSN As Integer, ByVal maxEntries As Integer, ByVal fullSyncOnly As Boolean) As SyncChunk Implements Iface.getLinkedNotebookSyncChunk
      send_getLinkedNotebookSyncChunk(authenticationToken, linkedNotebook, afterUSN, maxEntries, fullSyncOnly)
      Return recv_getLinkedNotebookSyncChunk()
    End Function

    ''' <summary>
    ''' The linked notebook is sent whole, and the SyncState returned is decoded from the reply.
    ''' </summary>
    Public Function getLinkedNotebookSyncState(ByVal authenticationToken As String, ByVal linkedNotebook As Evernote.EDAM.Type.LinkedNotebook) As SyncState Implements Iface.getLinkedNotebookSyncState
      send_getLinkedNotebookSyncState(authenticationToken, linkedNotebook)
      Return recv_getLinkedNotebookSyncState()
    End Function

    ''' <summary>
    ''' The four Boolean flags are positional: withContent, withResourcesData,
    ''' withResourcesRecognition, withResourcesAlternateData. Swapping two of them would still
    ''' compile and would send the wrong flags.
    ''' </summary>
    Public Function getNote(ByVal authenticationToken As String, ByVal guid As String, ByVal withContent As Boolean, ByVal withResourcesData As Boolean, ByVal withResourcesRecognition As Boolean, ByVal withResourcesAlternateData As Boolean) As Evernote.EDAM.Type.Note Implements Iface.getNote
      send_getNote(authenticationToken, guid, withContent, withResourcesData, withResourcesRecognition, withResourcesAlternateData)
      Return recv_getNote()
    End Function

    ''' <summary>
    ''' send_getNoteApplicationData writes the token and guid into one request, and the LazyMap
    ''' comes back from the reply.
    ''' </summary>
    Public Function getNoteApplicationData(ByVal authenticationToken As String, ByVal guid As String) As Evernote.EDAM.Type.LazyMap Implements Iface.getNoteApplicationData
      send_getNoteApplicationData(authenticationToken, guid)
      Return recv_getNoteApplicationData()
    End Function

    ''' <summary>
    ''' send_getNoteApplicationDataEntry sends the key as a third field after the token and guid.
    ''' The String returned is the reply's success value.
    ''' </summary>
    Public Function getNoteApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String) As String Implements Iface.getNoteApplicationDataEntry
      send_getNoteApplicationDataEntry(authenticationToken, guid, key)
      Return recv_getNoteApplicationDataEntry()
    End Function

    ''' <summary>
    ''' send_getNotebook writes the token and guid, and the Notebook returned is the reply's.
    ''' </summary>
    Public Function getNotebook(ByVal authenticationToken As String, ByVal guid As String) As Evernote.EDAM.Type.Notebook Implements Iface.getNotebook
      send_getNotebook(authenticationToken, guid)
      Return recv_getNotebook()
    End Function

    ''' <summary>
    ''' send_getNoteContent sends only the token and guid. The content String is read from the
    ''' reply.
    ''' </summary>
    Public Function getNoteContent(ByVal authenticationToken As String, ByVal guid As String) As String Implements Iface.getNoteContent
      send_getNoteContent(authenticationToken, guid)
      Return recv_getNoteContent()
    End Function

    ''' <summary>
    ''' send_getNoteSearchText writes noteOnly and tokenizeForIndexing as separate fields after the
    ''' guid.
    ''' </summary>
    Public Function getNoteSearchText(ByVal authenticationToken As String, ByVal guid As String, ByVal noteOnly As Boolean, ByVal tokenizeForIndexing As Boolean) As String Implements Iface.getNoteSearchText
      send_getNoteSearchText(authenticationToken, guid, noteOnly, tokenizeForIndexing)
      Return recv_getNoteSearchText()
    End Function

    ''' <summary>
    ''' send_getNoteTagNames sends the token and guid. The list of names returned is the one decoded
    ''' from the reply.
    ''' </summary>
    Public Function getNoteTagNames(ByVal authenticationToken As String, ByVal guid As String) As List(Of String) Implements Iface.getNoteTagNames
      send_getNoteTagNames(authenticationToken, guid)
      Return recv_getNoteTagNames()
    End Function

    ''' <summary>
    ''' There is no withContent flag here. The update sequence number goes out as an Integer between
    ''' noteGuid and the three resource flags.
    ''' </summary>
    Public Function getNoteVersion(ByVal authenticationToken As String, ByVal noteGuid As String, ByVal updateSequenceNum As Integer, ByVal withResourcesData As Boolean, ByVal withResourcesRecognition As Boolean, ByVal withResourcesAlternateData As Boolean) As Evernote.EDAM.Type.Note Implements Iface.getNoteVersion
      send_getNoteVersion(authenticationToken, noteGuid, updateSequenceNum, withResourcesData, withResourcesRecognition, withResourcesAlternateData)
      Return recv_getNoteVersion()
    End Function

    ''' <summary>
    ''' The only call in this file that takes no authentication token: send_getPublicNotebook writes
    ''' just the user id and the public URI.
    ''' </summary>
    Public Function getPublicNotebook(ByVal userId As Integer, ByVal publicUri As String) As Evernote.EDAM.Type.Notebook Implements Iface.getPublicNotebook
      send_getPublicNotebook(userId, publicUri)
      Return recv_getPublicNotebook()
    End Function

    ''' <summary>
    ''' Four flags again, here withData, withRecognition, withAttributes and withAlternateData,
    ''' written by send_getResource in that order.
    ''' </summary>
    Public Function getResource(ByVal authenticationToken As String, ByVal guid As String, ByVal withData As Boolean, ByVal withRecognition As Boolean, ByVal withAttributes As Boolean, ByVal withAlternateData As Boolean) As Evernote.EDAM.Type.Resource Implements Iface.getResource
      send_getResource(authenticationToken, guid, withData, withRecognition, withAttributes, withAlternateData)
      Return recv_getResource()
    End Function

    ''' <summary>
    ''' send_getResourceAlternateData sends the token and guid. The Byte array returned is the
    ''' reply's.
    ''' </summary>
    Public Function getResourceAlternateData(ByVal authenticationToken As String, ByVal guid As String) As Byte() Implements Iface.getResourceAlternateData
      send_getResourceAlternateData(authenticationToken, guid)
      Return recv_getResourceAlternateData()
    End Function

    ''' <summary>
    ''' Resource counterpart of getNoteApplicationData: send_getResourceApplicationData writes the
    ''' same two fields.
    ''' </summary>
    Public Function getResourceApplicationData(ByVal authenticationToken As String, ByVal guid As String) As Evernote.EDAM.Type.LazyMap Implements Iface.getResourceApplicationData
      send_getResourceApplicationData(authenticationToken, guid)
      Return recv_getResourceApplicationData()
    End Function

    ''' <summary>
    ''' Resource counterpart of getNoteApplicationDataEntry, with the key again sent as the third
    ''' field.
    ''' </summary>
    Public Function getResourceApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String) As String Implements Iface.getResourceApplicationDataEntry
      send_getResourceApplicationDataEntry(authenticationToken, guid, key)
      Return recv_getResourceApplicationDataEntry()
    End Function

    ''' <summary>
    ''' The request carries the token and guid, and the attributes object is decoded from the reply.
    ''' </summary>
    Public Function getResourceAttributes(ByVal authenticationToken As String, ByVal guid As String) As Evernote.EDAM.Type.ResourceAttributes Implements Iface.getResourceAttributes
      send_getResourceAttributes(authenticationToken, guid)
      Return recv_getResourceAttributes()
    End Function

    ''' <summary>
    ''' Finds the resource by the note's guid and a content-hash byte array rather than by a
    ''' resource guid. The three flags follow the hash in the request.
    ''' </summary>
    Public Function getResourceByHash(ByVal authenticationToken As String, ByVal noteGuid As String, ByVal contentHash As Byte(), ByVal withData As Boolean, ByVal withRecognition As Boolean, ByVal withAlternateData As Boolean) As Evernote.EDAM.Type.Resource Implements Iface.getResourceByHash
      send_getResourceByHash(authenticationToken, noteGuid, contentHash, withData, withRecognition, withAlternateData)
      Return recv_getResourceByHash()
    End Function

    ''' <summary>
    ''' send_getResourceData sends the token and guid, and the bytes come back as the reply's
    ''' success value.
    ''' </summary>
    Public Function getResourceData(ByVal authenticationToken As String, ByVal guid As String) As Byte() Implements Iface.getResourceData
      send_getResourceData(authenticationToken, guid)
      Return recv_getResourceData()
    End Function

    ''' <summary>
    ''' Same request shape as getResourceData; the Byte array returned is the reply's success value.
    ''' </summary>
    Public Function getResourceRecognition(ByVal authenticationToken As String, ByVal guid As String) As Byte() Implements Iface.getResourceRecognition
      send_getResourceRecognition(authenticationToken, guid)
      Return recv_getResourceRecognition()
    End Function

    ''' <summary>
    ''' recv_getResourceSearchText, below, throws user, system and then not-found exceptions.
    ''' </summary>
    Public Function getResourceSearchText(ByVal authenticationToken As String, ByVal guid As String) As String Implements Iface.getResourceSearchText
      send_getResourceSearchText(authenticationToken, guid)
      Return recv_getResourceSearchText()
    End Function

    ''' <summary>
    ''' recv_getSearch, below, uses the same user, system, not-found order.
    ''' </summary>
    Public Function getSearch(ByVal authenticationToken As String, ByVal guid As String) As Evernote.EDAM.Type.SavedSearch Implements Iface.getSearch
      send_getSearch(authenticationToken, guid)
      Return recv_getSearch()
    End Function

    ''' <summary>
    ''' Only the token is sent. recv_getSharedNotebookByAuth checks user, then not-found, then
    ''' system.
    ''' </summary>
    Public Function getSharedNotebookByAuth(ByVal authenticationToken As String) As Evernote.EDAM.Type.SharedNotebook Implements Iface.getSharedNotebookByAuth
      send_getSharedNotebookByAuth(authenticationToken)
      Return recv_getSharedNotebookByAuth()
    End Function

    ''' <summary>
    ''' recv_getSyncChunk throws only user or system exceptions. fullSyncOnly is the last field in
    ''' the request.
    ''' </summary>
    Public Function getSyncChunk(ByVal authenticationToken As String, ByVal afterUSN As Integer, ByVal maxEntries As Integer, ByVal fullSyncOnly As Boolean) As SyncChunk Implements Iface.getSyncChunk
      send_getSyncChunk(authenticationToken, afterUSN, maxEntries, fullSyncOnly)
      Return recv_getSyncChunk()
    End Function

    ''' <summary>
    ''' Token only. recv_getSyncState has no not-found case.
    ''' </summary>
    Public Function getSyncState(ByVal authenticationToken As String) As SyncState Implements Iface.getSyncState
      send_getSyncState(authenticationToken)
      Return recv_getSyncState()
    End Function

    ''' <summary>
    ''' Replies are handled as in getSyncState. The request differs only by the extra
    ''' ClientUsageMetrics object.
    ''' </summary>
    Public Function getSyncStateWithMetrics(ByVal authenticationToken As String, ByVal clientMetrics As ClientUsageMetrics) As SyncState Implements Iface.getSyncStateWithMetrics
      send_getSyncStateWithMetrics(authenticationToken, clientMetrics)
      Return recv_getSyncStateWithMetrics()
    End Function

    ''' <summary>
    ''' recv_getTag checks user, system, not-found.
    ''' </summary>
    Public Function getTag(ByVal authenticationToken As String, ByVal guid As String) As Evernote.EDAM.Type.Tag Implements Iface.getTag
      send_getTag(authenticationToken, guid)
      Return recv_getTag()
    End Function

    ''' <summary>
    ''' recv_listLinkedNotebooks checks user, then not-found, then system, and the list returned is
    ''' the one decoded from the reply.
    ''' </summary>
    Public Function listLinkedNotebooks(ByVal authenticationToken As String) As List(Of Evernote.EDAM.Type.LinkedNotebook) Implements Iface.listLinkedNotebooks
      send_listLinkedNotebooks(authenticationToken)
      Return recv_listLinkedNotebooks()
    End Function

    ''' <summary>
    ''' recv_listNotebooks knows only user and system exceptions.
    ''' </summary>
    Public Function listNotebooks(ByVal authenticationToken As String) As List(Of Evernote.EDAM.Type.Notebook) Implements Iface.listNotebooks
      send_listNotebooks(authenticationToken)
      Return recv_listNotebooks()
    End Function

    ''' <summary>
    ''' recv_listNoteVersions checks user, system, not-found. The request field is NoteGuid.
    ''' </summary>
    Public Function listNoteVersions(ByVal authenticationToken As String, ByVal noteGuid As String) As List(Of NoteVersionId) Implements Iface.listNoteVersions
      send_listNoteVersions(authenticationToken, noteGuid)
      Return recv_listNoteVersions()
    End Function

    ''' <summary>
    ''' recv_listSearches knows only user and system exceptions.
    ''' </summary>
    Public Function listSearches(ByVal authenticationToken As String) As List(Of Evernote.EDAM.Type.SavedSearch) Implements Iface.listSearches
      send_listSearches(authenticationToken)
      Return recv_listSearches()
    End Function

    ''' <summary>
    ''' recv_listSharedNotebooks checks user, not-found, system, the same order as the other
    ''' shared-notebook calls.
    ''' </summary>
    Public Function listSharedNotebooks(ByVal authenticationToken As String) As List(Of Evernote.EDAM.Type.SharedNotebook) Implements Iface.listSharedNotebooks
      send_listSharedNotebooks(authenticationToken)
      Return recv_listSharedNotebooks()
    End Function

    ''' <summary>
    ''' recv_listTags knows only user and system exceptions. listTagsByNotebook adds a notebook guid
    ''' and a not-found case.
    ''' </summary>
    Public Function listTags(ByVal authenticationToken As String) As List(Of Evernote.EDAM.Type.Tag) Implements Iface.listTags
      send_listTags(authenticationToken)
      Return recv_listTags()
    End Function

    ''' <summary>
    ''' recv_listTagsByNotebook checks user, system, not-found.
    ''' </summary>
    Public Function listTagsByNotebook(ByVal authenticationToken As String, ByVal notebookGuid As String) As List(Of Evernote.EDAM.Type.Tag) Implements Iface.listTagsByNotebook
      send_listTagsByNotebook(authenticationToken, notebookGuid)
      Return recv_listTagsByNotebook()
    End Function

    ''' <summary>
    ''' The notebook guid, message text and recipients list go out in one request. recv_ checks
    ''' user, not-found and system before returning the reply's Integer.
    ''' </summary>
    Public Function sendMessageToSharedNotebookMembers(ByVal authenticationToken As String, ByVal notebookGuid As String, ByVal messageText As String, ByVal recipients As List(Of String)) As Integer Implements Iface.sendMessageToSharedNotebookMembers
      send_sendMessageToSharedNotebookMembers(authenticationToken, notebookGuid, messageText, recipients)
      Return recv_sendMessageToSharedNotebookMembers()
    End Function

    ''' <summary>
    ''' Writes one key and value. unsetNoteApplicationDataEntry is the matching call without a
    ''' value.
    ''' </summary>
    Public Function setNoteApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String, ByVal value As String) As Integer Implements Iface.setNoteApplicationDataEntry
      send_setNoteApplicationDataEntry(authenticationToken, guid, key, value)
      Return recv_setNoteApplicationDataEntry()
    End Function

    ''' <summary>
    ''' Resource counterpart of setNoteApplicationDataEntry, with the same four fields.
    ''' </summary>
    Public Function setResourceApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String, ByVal value As String) As Integer Implements Iface.setResourceApplicationDataEntry
      send_setResourceApplicationDataEntry(authenticationToken, guid, key, value)
      Return recv_setResourceApplicationDataEntry()
    End Function

    ''' <summary>
    ''' Names the shared notebook by a Long id rather than a guid. recv_ checks user, not-found,
    ''' system.
    ''' </summary>
    Public Function setSharedNotebookRecipientSettings(ByVal authenticationToken As String, ByVal sharedNotebookId As Long, ByVal recipientSettings As Evernote.EDAM.Type.SharedNotebookRecipientSettings) As Integer Implements Iface.setSharedNotebookRecipientSettings
      send_setSharedNotebookRecipientSettings(authenticationToken, sharedNotebookId, recipientSettings)
      Return recv_setSharedNotebookRecipientSettings()
    End Function

    ''' <summary>
    ''' The String returned is the reply's success value. recv_shareNote checks user, not-found,
    ''' system.
    ''' </summary>
    Public Function shareNote(ByVal authenticationToken As String, ByVal guid As String) As String Implements Iface.shareNote
      send_shareNote(authenticationToken, guid)
      Return recv_shareNote()
    End Function

    ''' <summary>
    ''' A Sub like emailNote: it returns as soon as recv_stopSharingNote reads a reply with no
    ''' exception set.
    ''' </summary>
    Public Sub stopSharingNote(ByVal authenticationToken As String, ByVal guid As String) Implements Iface.stopSharingNote
      send_stopSharingNote(authenticationToken, guid)
      recv_stopSharingNote()
    End Sub

    ''' <summary>
    ''' recv_unsetNoteApplicationDataEntry checks user, system, not-found and returns the reply's
    ''' Integer.
    ''' </summary>
    Public Function unsetNoteApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String) As Integer Implements Iface.unsetNoteApplicationDataEntry
      send_unsetNoteApplicationDataEntry(authenticationToken, guid, key)
      Return recv_unsetNoteApplicationDataEntry()
    End Function

    ''' <summary>
    ''' Resource counterpart of unsetNoteApplicationDataEntry, with the same three fields and the
    ''' same exception order.
    ''' </summary>
    Public Function unsetResourceApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String) As Integer Implements Iface.unsetResourceApplicationDataEntry
      send_unsetResourceApplicationDataEntry(authenticationToken, guid, key)
      Return recv_unsetResourceApplicationDataEntry()
    End Function

    ''' <summary>
    ''' The note returned is the one decoded from the reply, not the note argument. recv_updateNote
    ''' checks user, system, not-found.
    ''' </summary>
    Public Function updateNote(ByVal authenticationToken As String, ByVal note As Evernote.EDAM.Type.Note) As Evernote.EDAM.Type.Note Implements Iface.updateNote
      send_updateNote(authenticationToken, note)
      Return recv_updateNote()
    End Function

    ''' <summary>
    ''' Every recv_ method reads exactly one reply: the message header, then either an application
    ''' exception or the result struct, then the message end. That leaves the protocol on a message
    ''' boundary for the next call.
    ''' </summary>
    Public Function recv_createLinkedNotebook() As Evernote.EDAM.Type.LinkedNotebook
      ' Blocks until the reply header arrives. Its type tells a failure raised by the protocol
      ' layer apart from a normal result.
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      ' An Exception-type message carries a TApplicationException in place of the result struct.
      ' This is a failure outside the service's own declared exceptions.
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        ' ReadMessageEnd runs before the throw so the rest of this message is consumed and the
        ' protocol is not left in the middle of it.
        iprot_.ReadMessageEnd()
        Throw x
      End If
      ' The result struct has a success field and one field per declared exception. Read fills
      ' whichever fields the server set and marks them in __isset.
      Dim result As New createLinkedNotebook_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      ' The __isset flag, not a Nothing test, decides success. A success field that was sent is
      ' returned even when its value is empty.
      If result.__isset.success Then
        Return result.Success
      End If
      ' Exceptions from the result are thrown only after ReadMessageEnd, so the whole message has
      ' been consumed first.
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      ' Reached when the reply set neither success nor any known exception, for example an empty
      ' result struct. The method throws rather than return a default value.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "createLinkedNotebook failed: unknown result")
    End Function

    ''' <summary>
    ''' Same steps as recv_createLinkedNotebook. Only the result type and the exception order
    ''' differ: here system is tested before not-found.
    ''' </summary>
    Public Function recv_createNote() As Evernote.EDAM.Type.Note
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      ' createNote_result decodes this call's reply body. Reading with another call's result type
      ' would map the fields wrongly.
      Dim result As New createNote_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "createNote failed: unknown result")
    End Function

    ''' <summary>
    ''' createNotebook_result declares no not-found exception. The reply can only end in success, a
    ''' user or system exception, or MissingResult.
    ''' </summary>
    Public Function recv_createNotebook() As Evernote.EDAM.Type.Notebook
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New createNotebook_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      ' With two exceptions set, the user one wins because it is tested first.
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "createNotebook failed: unknown result")
    End Function

    ''' <summary>
    ''' Like recv_createNotebook, only user and system exceptions are checked before the
    ''' MissingResult fallback.
    ''' </summary>
    Public Function recv_createSearch() As Evernote.EDAM.Type.SavedSearch
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New createSearch_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "createSearch failed: unknown result")
    End Function

    ''' <summary>
    ''' The order here is user, not-found, system. A reply that set both not-found and system throws
    ''' the not-found exception.
    ''' </summary>
    Public Function recv_createSharedNotebook() As Evernote.EDAM.Type.SharedNotebook
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New createSharedNotebook_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "createSharedNotebook failed: unknown result")
    End Function

    ''' <summary>
    ''' The order here is user, system, not-found. The same two-exception reply would throw the
    ''' system exception instead.
    ''' </summary>
    Public Function recv_createTag() As Evernote.EDAM.Type.Tag
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New createTag_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "createTag failed: unknown result")
    End Function

    ''' <summary>
    ''' The only way out with a value is the Return under __isset.success. An Integer result that is
    ''' missing never comes back as 0; it ends in MissingResult.
    ''' </summary>
    Public Function recv_deleteNote() As Integer
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New deleteNote_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "deleteNote failed: unknown result")
    End Function

    ''' <summary>
    ''' There is no success field, so a reply with nothing set counts as success and the Sub simply
    ''' ends. That is why no MissingResult is thrown here.
    ''' </summary>
    Public Sub recv_emailNote()
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New emailNote_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      ' The user exception is checked first, so it is the one raised if several are set.
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
    End Sub

    ''' <summary>
    ''' Two exception checks only; an expungeInactiveNotes reply has no not-found field to test.
    ''' </summary>
    Public Function recv_expungeInactiveNotes() As Integer
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New expungeInactiveNotes_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "expungeInactiveNotes failed: unknown result")
    End Function

    ''' <summary>
    ''' Checks user, not-found, system, the same order as recv_createLinkedNotebook.
    ''' </summary>
    Public Function recv_expungeLinkedNotebook() As Integer
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New expungeLinkedNotebook_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "expungeLinkedNotebook failed: unknown result")
    End Function

    ''' <summary>
    ''' Checks user, system, not-found. The Integer comes straight from the success field.
    ''' </summary>
    Public Function recv_expungeNote() As Integer
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New expungeNote_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "expungeNote failed: unknown result")
    End Function

    ''' <summary>
    ''' Same order and steps as recv_expungeNote; only the result type differs.
    ''' </summary>
    Public Function recv_expungeNotebook() As Integer
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New expungeNotebook_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "expungeNotebook failed: unknown result")
    End Function

    ''' <summary>
    ''' One Integer answers for the whole list of guids that send_expungeNotes wrote.
    ''' </summary>
    Public Function recv_expungeNotes() As Integer
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New expungeNotes_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "expungeNotes failed: unknown result")
    End Function

    ''' <summary>
    ''' Checks user, system, not-found before the MissingResult fallback.
    ''' </summary>
    Public Function recv_expungeSearch() As Integer
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New expungeSearch_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "expungeSearch failed: unknown result")
    End Function

    ''' <summary>
    ''' Checks user, not-found, system, matching the other shared-notebook calls.
    ''' </summary>
    Public Function recv_expungeSharedNotebooks() As Integer
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New expungeSharedNotebooks_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "expungeSharedNotebooks failed: unknown result")
    End Function

    ''' <summary>
    ''' Checks user, system, not-found, like the other tag calls.
    ''' </summary>
    Public Function recv_expungeTag() As Integer
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New expungeTag_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "expungeTag failed: unknown result")
    End Function

    ''' <summary>
    ''' The counts object is returned only when success is marked. Otherwise one of three exceptions
    ''' or MissingResult is thrown.
    ''' </summary>
    Public Function recv_findNoteCounts() As NoteCollectionCounts
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New findNoteCounts_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "findNoteCounts failed: unknown result")
    End Function

    ''' <summary>
    ''' Each send_ method writes one Call message: a header with the method name and seqid_, the
    ''' args struct, the message end, and then a flush.
    ''' </summary>
    Public Sub send_getNoteApplicationData(ByVal authenticationToken As String, ByVal guid As String)
      ' The name string is what the server dispatches on, so it must match the method exactly.
      ' seqid_ is written as it stands; no send_ method here changes it.
      oprot_.WriteMessageBegin(New TMessage("getNoteApplicationData", TMessageType.Call, seqid_))
      ' A fresh args struct per call, with only the fields assigned below set on it.
      Dim args As New getNoteApplicationData_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      ' Write serialises the assigned fields onto oprot_ between the message begin and end.
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      ' The flush pushes the buffered request to the transport. Without it the bytes could stay
      ' buffered while recv_ waits for a reply that never comes.
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Three fields this time: the key follows the token and guid.
    ''' </summary>
    Public Sub send_getNoteApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String)
      oprot_.WriteMessageBegin(New TMessage("getNoteApplicationDataEntry", TMessageType.Call, seqid_))
      Dim args As New getNoteApplicationDataEntry_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Key = key
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Same two-field request as send_getNoteApplicationData under another method name.
    ''' </summary>
    Public Sub send_getNotebook(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("getNotebook", TMessageType.Call, seqid_))
      Dim args As New getNotebook_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Two fields, token and guid; the content comes back through recv_getNoteContent.
    ''' </summary>
    Public Sub send_getNoteContent(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("getNoteContent", TMessageType.Call, seqid_))
      Dim args As New getNoteContent_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' The Booleans are copied onto the args like the strings, and Write sends each as its own
    ''' field.
    ''' </summary>
    Public Sub send_getNoteSearchText(ByVal authenticationToken As String, ByVal guid As String, ByVal noteOnly As Boolean, ByVal tokenizeForIndexing As Boolean)
      oprot_.WriteMessageBegin(New TMessage("getNoteSearchText", TMessageType.Call, seqid_))
      Dim args As New getNoteSearchText_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.NoteOnly = noteOnly
      args.TokenizeForIndexing = tokenizeForIndexing
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Token and guid only; the tag names come back in the reply.
    ''' </summary>
    Public Sub send_getNoteTagNames(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("getNoteTagNames", TMessageType.Call, seqid_))
      Dim args As New getNoteTagNames_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Six fields: token, noteGuid, the Integer sequence number and three Boolean flags, in the
    ''' order getNoteVersion received them.
    ''' </summary>
    Public Sub send_getNoteVersion(ByVal authenticationToken As String, ByVal noteGuid As String, ByVal updateSequenceNum As Integer, ByVal withResourcesData As Boolean, ByVal withResourcesRecognition As Boolean, ByVal withResourcesAlternateData As Boolean)
      oprot_.WriteMessageBegin(New TMessage("getNoteVersion", TMessageType.Call, seqid_))
      Dim args As New getNoteVersion_args()
      args.AuthenticationToken = authenticationToken
      args.NoteGuid = noteGuid
      args.UpdateSequenceNum = updateSequenceNum
      args.WithResourcesData = withResourcesData
      args.WithResourcesRecognition = withResourcesRecognition
      args.WithResourcesAlternateData = withResourcesAlternateData
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' No token field is set; only the user id and the public URI are written.
    ''' </summary>
    Public Sub send_getPublicNotebook(ByVal userId As Integer, ByVal publicUri As String)
      oprot_.WriteMessageBegin(New TMessage("getPublicNotebook", TMessageType.Call, seqid_))
      Dim args As New getPublicNotebook_args()
      args.UserId = userId
      args.PublicUri = publicUri
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Six fields again, with the four flags assigned in parameter order.
    ''' </summary>
    Public Sub send_getResource(ByVal authenticationToken As String, ByVal guid As String, ByVal withData As Boolean, ByVal withRecognition As Boolean, ByVal withAttributes As Boolean, ByVal withAlternateData As Boolean)
      oprot_.WriteMessageBegin(New TMessage("getResource", TMessageType.Call, seqid_))
      Dim args As New getResource_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.WithData = withData
      args.WithRecognition = withRecognition
      args.WithAttributes = withAttributes
      args.WithAlternateData = withAlternateData
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Token and guid only; the alternate data comes back as bytes.
    ''' </summary>
    Public Sub send_getResourceAlternateData(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("getResourceAlternateData", TMessageType.Call, seqid_))
      Dim args As New getResourceAlternateData_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Same two fields as the note version, under the resource method name.
    ''' </summary>
    Public Sub send_getResourceApplicationData(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("getResourceApplicationData", TMessageType.Call, seqid_))
      Dim args As New getResourceApplicationData_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' The key is the third field, as in the note-entry request.
    ''' </summary>
    Public Sub send_getResourceApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String)
      oprot_.WriteMessageBegin(New TMessage("getResourceApplicationDataEntry", TMessageType.Call, seqid_))
      Dim args As New getResourceApplicationDataEntry_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Key = key
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Token and guid only; the attributes come back in the reply.
    ''' </summary>
    Public Sub send_getResourceAttributes(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("getResourceAttributes", TMessageType.Call, seqid_))
      Dim args As New getResourceAttributes_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' contentHash is the caller's array, assigned to the args as it is; the three flags follow.
    ''' </summary>
    Public Sub send_getResourceByHash(ByVal authenticationToken As String, ByVal noteGuid As String, ByVal contentHash As Byte(), ByVal withData As Boolean, ByVal withRecognition As Boolean, ByVal withAlternateData As Boolean)
      oprot_.WriteMessageBegin(New TMessage("getResourceByHash", TMessageType.Call, seqid_))
      Dim args As New getResourceByHash_args()
      args.AuthenticationToken = authenticationToken
      args.NoteGuid = noteGuid
      args.ContentHash = contentHash
      args.WithData = withData
      args.WithRecognition = withRecognition
      args.WithAlternateData = withAlternateData
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Token and guid only; the data comes back as bytes.
    ''' </summary>
    Public Sub send_getResourceData(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("getResourceData", TMessageType.Call, seqid_))
      Dim args As New getResourceData_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Same two-field request as send_getResourceData under another method name.
    ''' </summary>
    Public Sub send_getResourceRecognition(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("getResourceRecognition", TMessageType.Call, seqid_))
      Dim args As New getResourceRecognition_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Token and guid; the reply is read by recv_getResourceSearchText below.
    ''' </summary>
    Public Sub send_getResourceSearchText(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("getResourceSearchText", TMessageType.Call, seqid_))
      Dim args As New getResourceSearchText_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Reads the String reply. A success value that is marked set is returned even when it is
    ''' empty.
    ''' </summary>
    Public Function recv_getResourceSearchText() As String
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New getResourceSearchText_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      ' The user exception is tested first, then system, then not-found.
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getResourceSearchText failed: unknown result")
    End Function

    ''' <summary>
    ''' Token and guid; recv_getSearch below reads the saved search back.
    ''' </summary>
    Public Sub send_getSearch(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("getSearch", TMessageType.Call, seqid_))
      Dim args As New getSearch_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Checks user, system, not-found, matching createSearch's user and system checks with a
    ''' not-found case added.
    ''' </summary>
    Public Function recv_getSearch() As Evernote.EDAM.Type.SavedSearch
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New getSearch_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getSearch failed: unknown result")
    End Function

    ''' <summary>
    ''' The token alone identifies what is asked for; no guid is sent.
    ''' </summary>
    Public Sub send_getSharedNotebookByAuth(ByVal authenticationToken As String)
      oprot_.WriteMessageBegin(New TMessage("getSharedNotebookByAuth", TMessageType.Call, seqid_))
      Dim args As New getSharedNotebookByAuth_args()
      args.AuthenticationToken = authenticationToken
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Checks user, not-found, system, so a missing shared notebook is reported before a system
    ''' error.
    ''' </summary>
    Public Function recv_getSharedNotebookByAuth() As Evernote.EDAM.Type.SharedNotebook
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New getSharedNotebookByAuth_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getSharedNotebookByAuth failed: unknown result")
    End Function

    ''' <summary>
    ''' Four fields: token, afterUSN, maxEntries and fullSyncOnly, written in that order.
    ''' </summary>
    Public Sub send_getSyncChunk(ByVal authenticationToken As String, ByVal afterUSN As Integer, ByVal maxEntries As Integer, ByVal fullSyncOnly As Boolean)
      oprot_.WriteMessageBegin(New TMessage("getSyncChunk", TMessageType.Call, seqid_))
      Dim args As New getSyncChunk_args()
      args.AuthenticationToken = authenticationToken
      args.AfterUSN = afterUSN
      args.MaxEntries = maxEntries
      args.FullSyncOnly = fullSyncOnly
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Only user and system exceptions are possible, then MissingResult.
    ''' </summary>
    Public Function recv_getSyncChunk() As SyncChunk
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New getSyncChunk_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getSyncChunk failed: unknown result")
    End Function

    ''' <summary>
    ''' Token only, the smallest request in this file apart from the other token-only list calls.
    ''' </summary>
    Public Sub send_getSyncState(ByVal authenticationToken As String)
      oprot_.WriteMessageBegin(New TMessage("getSyncState", TMessageType.Call, seqid_))
      Dim args As New getSyncState_args()
      args.AuthenticationToken = authenticationToken
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Only user and system exceptions are checked, as for getSyncChunk.
    ''' </summary>
    Public Function recv_getSyncState() As SyncState
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New getSyncState_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getSyncState failed: unknown result")
    End Function

    ''' <summary>
    ''' The metrics object is assigned whole and serialised by Write along with the token.
    ''' </summary>
    Public Sub send_getSyncStateWithMetrics(ByVal authenticationToken As String, ByVal clientMetrics As ClientUsageMetrics)
      oprot_.WriteMessageBegin(New TMessage("getSyncStateWithMetrics", TMessageType.Call, seqid_))
      Dim args As New getSyncStateWithMetrics_args()
      args.AuthenticationToken = authenticationToken
      args.ClientMetrics = clientMetrics
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Same checks as recv_getSyncState; the metrics sent do not change how the reply is read.
    ''' </summary>
    Public Function recv_getSyncStateWithMetrics() As SyncState
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New getSyncStateWithMetrics_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getSyncStateWithMetrics failed: unknown result")
    End Function

    ''' <summary>
    ''' Token and guid; recv_getTag below reads the tag back.
    ''' </summary>
    Public Sub send_getTag(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("getTag", TMessageType.Call, seqid_))
      Dim args As New getTag_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Checks user, system, not-found.
    ''' </summary>
    Public Function recv_getTag() As Evernote.EDAM.Type.Tag
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New getTag_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getTag failed: unknown result")
    End Function

    ''' <summary>
    ''' Token only; the whole list comes back in one reply.
    ''' </summary>
    Public Sub send_listLinkedNotebooks(ByVal authenticationToken As String)
      oprot_.WriteMessageBegin(New TMessage("listLinkedNotebooks", TMessageType.Call, seqid_))
      Dim args As New listLinkedNotebooks_args()
      args.AuthenticationToken = authenticationToken
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Checks user, not-found, system, then MissingResult when none is set.
    ''' </summary>
    Public Function recv_listLinkedNotebooks() As List(Of Evernote.EDAM.Type.LinkedNotebook)
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New listLinkedNotebooks_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "listLinkedNotebooks failed: unknown result")
    End Function

    ''' <summary>
    ''' Token only, like the other list requests.
    ''' </summary>
    Public Sub send_listNotebooks(ByVal authenticationToken As String)
      oprot_.WriteMessageBegin(New TMessage("listNotebooks", TMessageType.Call, seqid_))
      Dim args As New listNotebooks_args()
      args.AuthenticationToken = authenticationToken
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Only user and system exceptions can come back from a listNotebooks reply.
    ''' </summary>
    Public Function recv_listNotebooks() As List(Of Evernote.EDAM.Type.Notebook)
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New listNotebooks_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "listNotebooks failed: unknown result")
    End Function

    ''' <summary>
    ''' The guid field is NoteGuid here, not Guid.
    ''' </summary>
    Public Sub send_listNoteVersions(ByVal authenticationToken As String, ByVal noteGuid As String)
      oprot_.WriteMessageBegin(New TMessage("listNoteVersions", TMessageType.Call, seqid_))
      Dim args As New listNoteVersions_args()
      args.AuthenticationToken = authenticationToken
      args.NoteGuid = noteGuid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Checks user, system, not-found before MissingResult.
    ''' </summary>
    Public Function recv_listNoteVersions() As List(Of NoteVersionId)
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New listNoteVersions_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "listNoteVersions failed: unknown result")
    End Function

    ''' <summary>
    ''' Token only.
    ''' </summary>
    Public Sub send_listSearches(ByVal authenticationToken As String)
      oprot_.WriteMessageBegin(New TMessage("listSearches", TMessageType.Call, seqid_))
      Dim args As New listSearches_args()
      args.AuthenticationToken = authenticationToken
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Only user and system exceptions, as for listNotebooks.
    ''' </summary>
    Public Function recv_listSearches() As List(Of Evernote.EDAM.Type.SavedSearch)
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New listSearches_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "listSearches failed: unknown result")
    End Function

    ''' <summary>
    ''' Token only.
    ''' </summary>
    Public Sub send_listSharedNotebooks(ByVal authenticationToken As String)
      oprot_.WriteMessageBegin(New TMessage("listSharedNotebooks", TMessageType.Call, seqid_))
      Dim args As New listSharedNotebooks_args()
      args.AuthenticationToken = authenticationToken
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Checks user, not-found, system.
    ''' </summary>
    Public Function recv_listSharedNotebooks() As List(Of Evernote.EDAM.Type.SharedNotebook)
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New listSharedNotebooks_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "listSharedNotebooks failed: unknown result")
    End Function

    ''' <summary>
    ''' Token only.
    ''' </summary>
    Public Sub send_listTags(ByVal authenticationToken As String)
      oprot_.WriteMessageBegin(New TMessage("listTags", TMessageType.Call, seqid_))
      Dim args As New listTags_args()
      args.AuthenticationToken = authenticationToken
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Only user and system exceptions; a tag list with nothing to report is a success, not a
    ''' not-found.
    ''' </summary>
    Public Function recv_listTags() As List(Of Evernote.EDAM.Type.Tag)
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New listTags_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "listTags failed: unknown result")
    End Function

    ''' <summary>
    ''' The notebook guid is the only addition to the listTags request.
    ''' </summary>
    Public Sub send_listTagsByNotebook(ByVal authenticationToken As String, ByVal notebookGuid As String)
      oprot_.WriteMessageBegin(New TMessage("listTagsByNotebook", TMessageType.Call, seqid_))
      Dim args As New listTagsByNotebook_args()
      args.AuthenticationToken = authenticationToken
      args.NotebookGuid = notebookGuid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Unlike recv_listTags, a not-found exception is also checked, last after user and system.
    ''' </summary>
    Public Function recv_listTagsByNotebook() As List(Of Evernote.EDAM.Type.Tag)
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New listTagsByNotebook_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "listTagsByNotebook failed: unknown result")
    End Function

    ''' <summary>
    ''' Four fields: the token, the notebook guid, the message text and the recipients list, which
    ''' is assigned as it is.
    ''' </summary>
    Public Sub send_sendMessageToSharedNotebookMembers(ByVal authenticationToken As String, ByVal notebookGuid As String, ByVal messageText As String, ByVal recipients As List(Of String))
      oprot_.WriteMessageBegin(New TMessage("sendMessageToSharedNotebookMembers", TMessageType.Call, seqid_))
      Dim args As New sendMessageToSharedNotebookMembers_args()
      args.AuthenticationToken = authenticationToken
      args.NotebookGuid = notebookGuid
      args.MessageText = messageText
      args.Recipients = recipients
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Checks user, not-found, system and returns the reply's Integer.
    ''' </summary>
    Public Function recv_sendMessageToSharedNotebookMembers() As Integer
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New sendMessageToSharedNotebookMembers_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "sendMessageToSharedNotebookMembers failed: unknown result")
    End Function

    ''' <summary>
    ''' Four fields: token, guid, key and value.
    ''' </summary>
    Public Sub send_setNoteApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String, ByVal value As String)
      oprot_.WriteMessageBegin(New TMessage("setNoteApplicationDataEntry", TMessageType.Call, seqid_))
      Dim args As New setNoteApplicationDataEntry_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Key = key
      args.Value = value
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Checks user, system, not-found.
    ''' </summary>
    Public Function recv_setNoteApplicationDataEntry() As Integer
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New setNoteApplicationDataEntry_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "setNoteApplicationDataEntry failed: unknown result")
    End Function

    ''' <summary>
    ''' Resource version of the four-field set request.
    ''' </summary>
    Public Sub send_setResourceApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String, ByVal value As String)
      oprot_.WriteMessageBegin(New TMessage("setResourceApplicationDataEntry", TMessageType.Call, seqid_))
      Dim args As New setResourceApplicationDataEntry_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Key = key
      args.Value = value
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Same checks as recv_setNoteApplicationDataEntry.
    ''' </summary>
    Public Function recv_setResourceApplicationDataEntry() As Integer
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New setResourceApplicationDataEntry_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "setResourceApplicationDataEntry failed: unknown result")
    End Function

    ''' <summary>
    ''' The shared notebook is named by its Long id, followed by the settings object.
    ''' </summary>
    Public Sub send_setSharedNotebookRecipientSettings(ByVal authenticationToken As String, ByVal sharedNotebookId As Long, ByVal recipientSettings As Evernote.EDAM.Type.SharedNotebookRecipientSettings)
      oprot_.WriteMessageBegin(New TMessage("setSharedNotebookRecipientSettings", TMessageType.Call, seqid_))
      Dim args As New setSharedNotebookRecipientSettings_args()
      args.AuthenticationToken = authenticationToken
      args.SharedNotebookId = sharedNotebookId
      args.RecipientSettings = recipientSettings
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Checks user, not-found, system.
    ''' </summary>
    Public Function recv_setSharedNotebookRecipientSettings() As Integer
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New setSharedNotebookRecipientSettings_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "setSharedNotebookRecipientSettings failed: unknown result")
    End Function

    ''' <summary>
    ''' Token and guid; the reply carries a String.
    ''' </summary>
    Public Sub send_shareNote(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("shareNote", TMessageType.Call, seqid_))
      Dim args As New shareNote_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Checks user, not-found, system before returning the String.
    ''' </summary>
    Public Function recv_shareNote() As String
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New shareNote_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "shareNote failed: unknown result")
    End Function

    ''' <summary>
    ''' Token and guid; there is no value to read back beyond any exception.
    ''' </summary>
    Public Sub send_stopSharingNote(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("stopSharingNote", TMessageType.Call, seqid_))
      Dim args As New stopSharingNote_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' As in recv_emailNote, the Sub ends normally when no exception field is set.
    ''' </summary>
    Public Sub recv_stopSharingNote()
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New stopSharingNote_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
    End Sub

    ''' <summary>
    ''' Three fields: token, guid and key, with no value, unlike the set request.
    ''' </summary>
    Public Sub send_unsetNoteApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String)
      oprot_.WriteMessageBegin(New TMessage("unsetNoteApplicationDataEntry", TMessageType.Call, seqid_))
      Dim args As New unsetNoteApplicationDataEntry_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Key = key
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Checks user, system, not-found.
    ''' </summary>
    Public Function recv_unsetNoteApplicationDataEntry() As Integer
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New unsetNoteApplicationDataEntry_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "unsetNoteApplicationDataEntry failed: unknown result")
    End Function

    ''' <summary>
    ''' Resource version of the three-field unset request.
    ''' </summary>
    Public Sub send_unsetResourceApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String)
      oprot_.WriteMessageBegin(New TMessage("unsetResourceApplicationDataEntry", TMessageType.Call, seqid_))
      Dim args As New unsetResourceApplicationDataEntry_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Key = key
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Same order as recv_unsetNoteApplicationDataEntry.
    ''' </summary>
    Public Function recv_unsetResourceApplicationDataEntry() As Integer
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New unsetResourceApplicationDataEntry_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "unsetResourceApplicationDataEntry failed: unknown result")
    End Function

    ''' <summary>
    ''' The note argument is assigned whole and serialised by Write.
    ''' </summary>
    Public Sub send_updateNote(ByVal authenticationToken As String, ByVal note As Evernote.EDAM.Type.Note)
      oprot_.WriteMessageBegin(New TMessage("updateNote", TMessageType.Call, seqid_))
      Dim args As New updateNote_args()
      args.AuthenticationToken = authenticationToken
      args.Note = note
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Returns the note decoded from the reply after checking for success.
    ''' </summary>
    Public Function recv_updateNote() As Evernote.EDAM.Type.Note
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If
      Dim result As New updateNote_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      ' The last fallback in this file: with nothing set in the updateNote reply, the call fails
      ' with MissingResult rather than returning Nothing.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "updateNote failed: unknown result")
    End Function

  End Class

End Class
