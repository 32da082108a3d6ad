' The note store's interface, which the Client implements and a Processor answers with.
Partial Public Class NoteStore

  ''' <summary>
  ''' The note store's calls: what the Client sends and what a Processor's implementation answers.
  ''' </summary>
  Public Interface Iface
    ''' <summary>
    ''' The arguments travel in createLinkedNotebook_args: the token as field 1 and the
    ''' LinkedNotebook struct as field 2. The reply is read from createLinkedNotebook_result, where
    ''' Success is field 0 and the three errors take IDs 1 to 3.
    ''' </summary>
    Function createLinkedNotebook(ByVal authenticationToken As String, ByVal linkedNotebook As Evernote.EDAM.Type.LinkedNotebook) As Evernote.EDAM.Type.LinkedNotebook
    ''' <summary>
    ''' createNote_args numbers the token 1 and the Note 2. In createNote_result the system error is
    ''' ID 2 and the not-found error ID 3, the reverse of createLinkedNotebook_result, so each
    ''' record's own numbering has to be kept.
    ''' </summary>
    Function createNote(ByVal authenticationToken As String, ByVal note As Evernote.EDAM.Type.Note) As Evernote.EDAM.Type.Note
    ''' <summary>
    ''' createNotebook_result has slots only for the returned Notebook and a user or system error,
    ''' so no not-found error can be carried back for this call.
    ''' </summary>
    Function createNotebook(ByVal authenticationToken As String, ByVal notebook As Evernote.EDAM.Type.Notebook) As Evernote.EDAM.Type.Notebook
    ''' <summary>
    ''' The SavedSearch goes out as struct field 2 of createSearch_args. createSearch_result, like
    ''' createNotebook_result, has no not-found slot.
    ''' </summary>
    Function createSearch(ByVal authenticationToken As String, ByVal search As Evernote.EDAM.Type.SavedSearch) As Evernote.EDAM.Type.SavedSearch
    ''' <summary>
    ''' createSharedNotebook_result orders its errors user 1, not-found 2, system 3, the same layout
    ''' as createLinkedNotebook_result.
    ''' </summary>
    Function createSharedNotebook(ByVal authenticationToken As String, ByVal sharedNotebook As Evernote.EDAM.Type.SharedNotebook) As Evernote.EDAM.Type.SharedNotebook
    ''' <summary>
    ''' createTag_result includes a not-found error at ID 3, after the system error at ID 2.
    ''' </summary>
    Function createTag(ByVal authenticationToken As String, ByVal tag As Evernote.EDAM.Type.Tag) As Evernote.EDAM.Type.Tag
    ''' <summary>
    ''' The Integer result travels as an I32 in field 0 of deleteNote_result and is written whenever
    ''' its flag is set, even when the value is 0.
    ''' </summary>
    Function deleteNote(ByVal authenticationToken As String, ByVal guid As String) As Integer
    ''' <summary>
    ''' emailNote returns nothing, so emailNote_result has no Success field. A reply with no error
    ''' flag set reads back with every flag False.
    ''' </summary>
    Sub emailNote(ByVal authenticationToken As String, ByVal parameters As NoteEmailParameters)
    ''' <summary>
    ''' expungeInactiveNotes_args carries only the token, as field 1.
    ''' </summary>
    Function expungeInactiveNotes(ByVal authenticationToken As String) As Integer
    Function expungeLinkedNotebook(ByVal authenticationToken As String, ByVal guid As String) As Integer
    Function expungeNote(ByVal authenticationToken As String, ByVal guid As String) As Integer
    Function expungeNotebook(ByVal authenticationToken As String, ByVal guid As String) As Integer
    ''' <summary>
    ''' The guids go out as one list field, ID 2, of expungeNotes_args: a header naming element type
    ''' String and the count, then each string in List order.
    ''' </summary>
    Function expungeNotes(ByVal authenticationToken As String, ByVal noteGuids As List(Of String)) As Integer
    Function expungeSearch(ByVal authenticationToken As String, ByVal guid As String) As Integer
    ''' <summary>
    ''' The IDs are Long values and travel as an I64 list in field 2 of expungeSharedNotebooks_args.
    ''' An empty list still writes a header with count 0.
    ''' </summary>
    Function expungeSharedNotebooks(ByVal authenticationToken As String, ByVal sharedNotebookIds As List(Of Long)) As Integer
    Function expungeTag(ByVal authenticationToken As String, ByVal guid As String) As Integer
    ''' <summary>
    ''' withTrash travels as a Bool in field 3 of findNoteCounts_args. It is sent once assigned, so
    ''' False is sent explicitly rather than left out.
    ''' </summary>
    Function findNoteCounts(ByVal authenticationToken As String, ByVal filter As NoteFilter, ByVal withTrash As Boolean) As NoteCollectionCounts
    ''' <summary>
    ''' findNoteOffset_args numbers the token 1, the filter 2 and the guid 3. The Integer reply is
    ''' an I32 in field 0 of findNoteOffset_result.
    ''' </summary>
    Function findNoteOffset(ByVal authenticationToken As String, ByVal filter As NoteFilter, ByVal guid As String) As Integer
    ''' <summary>
    ''' offset and maxNotes are plain Integers carried as I32 fields 3 and 4 of findNotes_args. Each
    ''' is written only after its property has been set.
    ''' </summary>
    Function findNotes(ByVal authenticationToken As String, ByVal filter As NoteFilter, ByVal offset As Integer, ByVal maxNotes As Integer) As NoteList
    ''' <summary>
    ''' Takes the same four leading values as findNotes, with the result spec added as struct field
    ''' 5 of findNotesMetadata_args.
    ''' </summary>
    Function findNotesMetadata(ByVal authenticationToken As String, ByVal filter As NoteFilter, ByVal offset As Integer, ByVal maxNotes As Integer, ByVal resultSpec As NotesMetadataResultSpec) As NotesMetadataList
    ''' <summary>
    ''' The RelatedQuery is struct field 2 and the RelatedResultSpec struct field 3 of
    ''' findRelated_args, after the token in field 1.
    ''' </summary>
    Function findRelated(ByVal authenticationToken As String, ByVal query As RelatedQuery, ByVal resultSpec As RelatedResultSpec) As RelatedResult
    ''' <summary>
    ''' getDefaultNotebook_args holds only the token. The reply's Notebook is field 0, with only
    ''' user and system errors beside it.
    ''' </summary>
    Function getDefaultNotebook(ByVal authenticationToken As String) As Evernote.EDAM.Type.Notebook
    ''' <summary>
    ''' afterUSN and maxEntries are I32 fields 2 and 3 of getFilteredSyncChunk_args. The
    ''' SyncChunkFilter is struct field 4, after the token in field 1.
    ''' </summary>
    Function getFilteredSyncChunk(ByVal authenticationToken As String, ByVal afterUSN As Integer, ByVal maxEntries As Integer, ByVal filter As SyncChunkFilter) As SyncChunk
    Function getLinkedNotebookSyncChunk(ByVal authenticationToken As String, ByVal linkedNotebook As Evernote.EDAM.Type.LinkedNotebook, ByVal afterUSN As Integer, ByVal maxEntries As Integer, ByVal fullSyncOnly As Boolean) As SyncChunk
    Function getLinkedNotebookSyncState(ByVal authenticationToken As String, ByVal linkedNotebook As Evernote.EDAM.Type.LinkedNotebook) As SyncState
    Function getNote(ByVal authenticationToken As String, ByVal guid As String, ByVal withContent As Boolean, ByVal withResourcesData As Boolean, ByVal withResourcesRecognition As Boolean, ByVal withResourcesAlternateData As Boolean) As Evernote.EDAM.Type.Note
    Function getNoteApplicationData(ByVal authenticationToken As String, ByVal guid As String) As Evernote.EDAM.Type.LazyMap
    Function getNoteApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String) As String
    Function getNotebook(ByVal authenticationToken As String, ByVal guid As String) As Evernote.EDAM.Type.Notebook
    Function getNoteContent(ByVal authenticationToken As String, ByVal guid As String) As String
    Function getNoteSearchText(ByVal authenticationToken As String, ByVal guid As String, ByVal noteOnly As Boolean, ByVal tokenizeForIndexing As Boolean) As String
    Function getNoteTagNames(ByVal authenticationToken As String, ByVal guid As String) As List(Of String)
    Function getNoteVersion(ByVal authenticationToken As String, ByVal noteGuid As String, ByVal updateSequenceNum As Integer, ByVal withResourcesData As Boolean, ByVal withResourcesRecognition As Boolean, ByVal withResourcesAlternateData As Boolean) As Evernote.EDAM.Type.Note
    ''' <summary>
    ''' getPublicNotebook is the one call here that does not take an authentication token as its
    ''' first parameter. It takes a user ID and a URI string instead.
    ''' </summary>
    Function getPublicNotebook(ByVal userId As Integer, ByVal publicUri As String) As Evernote.EDAM.Type.Notebook
    Function getResource(ByVal authenticationToken As String, ByVal guid As String, ByVal withData As Boolean, ByVal withRecognition As Boolean, ByVal withAttributes As Boolean, ByVal withAlternateData As Boolean) As Evernote.EDAM.Type.Resource
    Function getResourceAlternateData(ByVal authenticationToken As String, ByVal guid As String) As Byte()
    Function getResourceApplicationData(ByVal authenticationToken As String, ByVal guid As String) As Evernote.EDAM.Type.LazyMap
    Function getResourceApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String) As String
    Function getResourceAttributes(ByVal authenticationToken As String, ByVal guid As String) As Evernote.EDAM.Type.ResourceAttributes
    ''' <summary>
    ''' The resource is named by its note's guid together with a content hash given as a Byte array,
    ''' not by a guid of its own.
    ''' </summary>
    Function getResourceByHash(ByVal authenticationToken As String, ByVal noteGuid As String, ByVal contentHash As Byte(), ByVal withData As Boolean, ByVal withRecognition As Boolean, ByVal withAlternateData As Boolean) As Evernote.EDAM.Type.Resource
    Function getResourceData(ByVal authenticationToken As String, ByVal guid As String) As Byte()
    Function getResourceRecognition(ByVal authenticationToken As String, ByVal guid As String) As Byte()
    Function getResourceSearchText(ByVal authenticationToken As String, ByVal guid As String) As String
    Function getSearch(ByVal authenticationToken As String, ByVal guid As String) As Evernote.EDAM.Type.SavedSearch
    Function getSharedNotebookByAuth(ByVal authenticationToken As String) As Evernote.EDAM.Type.SharedNotebook
    Function getSyncChunk(ByVal authenticationToken As String, ByVal afterUSN As Integer, ByVal maxEntries As Integer, ByVal fullSyncOnly As Boolean) As SyncChunk
    Function getSyncState(ByVal authenticationToken As String) As SyncState
    Function getSyncStateWithMetrics(ByVal authenticationToken As String, ByVal clientMetrics As ClientUsageMetrics) As SyncState
    Function getTag(ByVal authenticationToken As String, ByVal guid As String) As Evernote.EDAM.Type.Tag
    Function listLinkedNotebooks(ByVal authenticationToken As String) As List(Of Evernote.EDAM.Type.LinkedNotebook)
    Function listNotebooks(ByVal authenticationToken As String) As List(Of Evernote.EDAM.Type.Notebook)
    Function listNoteVersions(ByVal authenticationToken As String, ByVal noteGuid As String) As List(Of NoteVersionId)
    Function listSearches(ByVal authenticationToken As String) As List(Of Evernote.EDAM.Type.SavedSearch)
    Function listSharedNotebooks(ByVal authenticationToken As String) As List(Of Evernote.EDAM.Type.SharedNotebook)
    Function listTags(ByVal authenticationToken As String) As List(Of Evernote.EDAM.Type.Tag)
    Function listTagsByNotebook(ByVal authenticationToken As String, ByVal notebookGuid As String) As List(Of Evernote.EDAM.Type.Tag)
    Function sendMessageToSharedNotebookMembers(ByVal authenticationToken As String, ByVal notebookGuid As String, ByVal messageText As String, ByVal recipients As List(Of String)) As Integer
    Function setNoteApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String, ByVal value As String) As Integer
    Function setResourceApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String, ByVal value As String) As Integer
    ''' <summary>
    ''' sharedNotebookId is a Long, the same type as the IDs that expungeSharedNotebooks takes in a
    ''' list.
    ''' </summary>
    Function setSharedNotebookRecipientSettings(ByVal authenticationToken As String, ByVal sharedNotebookId As Long, ByVal recipientSettings As Evernote.EDAM.Type.SharedNotebookRecipientSettings) As Integer
    Function shareNote(ByVal authenticationToken As String, ByVal guid As String) As String
    ''' <summary>
    ''' stopSharingNote and emailNote are the only two Subs in the interface; every other call
    ''' returns a value.
    ''' </summary>
    Sub stopSharingNote(ByVal authenticationToken As String, ByVal guid As String)
    Function unsetNoteApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String) As Integer
    Function unsetResourceApplicationDataEntry(ByVal authenticationToken As String, ByVal guid As String, ByVal key As String) As Integer
    ''' <summary>
    ''' updateNote has the same parameter and return types as createNote: a token and a Note in, a
    ''' Note out.
    ''' </summary>
    Function updateNote(ByVal authenticationToken As String, ByVal note As Evernote.EDAM.Type.Note) As Evernote.EDAM.Type.Note
  End Interface

End Class
