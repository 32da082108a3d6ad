' Client side of a Thrift remote-call interface, compiled only when SILVERLIGHT is not defined.
' Each send_ method writes one call message to oprot_: a header holding the call's name, the Call
' type and seqid_, then an args struct, then the message end, then a transport flush. Each recv_
' method reads one reply from iprot_ and turns it into either an Integer return value or a thrown
' exception. A call is made by running a send_ method and then the recv_ method of the same name.
' The two protocols and seqid_ are shared by every method, so replies must be read in the same
' order their calls were sent.
#If Not SILVERLIGHT Then

Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports Fenmelix.EvernoteConnect.Thrift
Imports Fenmelix.EvernoteConnect.Thrift.Collections
Imports Fenmelix.EvernoteConnect.Thrift.Protocol

Partial Public Class NoteStore

  Partial Public Class Client
    Implements Iface

    ''' <summary>
    ''' Input protocol shared by all recv_ methods; every read here moves its stream forward, so a
    ''' reply that is left half read would break the next recv_ call.
    ''' </summary>
    Protected iprot_ As TProtocol
    ''' <summary>
    ''' Output protocol shared by all send_ methods; each of them writes a complete message and then
    ''' flushes this protocol's transport.
    ''' </summary>
    Protected oprot_ As TProtocol
    ''' <summary>
    ''' Sequence id written into every call header built below; no method shown here changes it, so
    ''' calls go out with whatever value other code last set.
    ''' </summary>
    Protected seqid_ As Integer

    ''' <summary>
    ''' Reads the reply to an updateNotebook call and returns its Integer result. Otherwise it
    ''' throws, checking in turn for a transport-level application exception, userException,
    ''' systemException, notFoundException, and finally a MissingResult error when the reply set
    ''' none of these.
    ''' </summary>
    Public Function recv_updateNotebook() As Integer

      ' The header has to be read before the body because its type decides how the body is read:
      ' an Exception message holds a TApplicationException instead of an updateNotebook_result.
      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        ' The message is closed before the exception is thrown, so the input stream ends up just
        ' past this reply.
        iprot_.ReadMessageEnd()
        Throw x
      End If

      ' The result struct reads its own fields and marks each field it received in __isset; the
      ' checks below depend on those flags, not on the field values.
      Dim result As New updateNotebook_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()

      ' The flag is tested instead of the value because 0 is a valid Integer result: a reply with
      ' Success = 0 sets the flag and returns 0, while a reply without it falls through to the
      ' exception checks.
      If (result.__isset.success) Then
        Return result.Success
      End If

      ' If a reply sets more than one field, the first flag checked here decides the outcome, so
      ' userException wins over systemException and notFoundException.
      If (result.__isset.userException) Then
        Throw result.UserException
      End If

      If (result.__isset.systemException) Then
        Throw result.SystemException
      End If

      ' When no flag is set, because the reply had none of these fields, control reaches the
      ' MissingResult throw below.
      If (result.__isset.notFoundException) Then
        Throw result.NotFoundException
      End If

      ' If you see this exception, you should probably add it to the
      ' throws clause of the API method that produced it
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "updateNotebook failed: unknown result")

    End Function

    ''' <summary>
    ''' Reads the updateResource reply using the same steps as recv_updateNotebook: an application
    ''' exception, then Success, then userException, systemException and notFoundException in that
    ''' order, then MissingResult.
    ''' </summary>
    Public Function recv_updateResource() As Integer

      Dim msg As TMessage = iprot_.ReadMessageBegin()
      ' An Exception-type header means the body is a TApplicationException, which is read, closed
      ' and thrown without building a result.
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If

      Dim result As New updateResource_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()

      ' Success is returned as soon as its flag is set, so any exception fields in the same reply
      ' are ignored.
      If (result.__isset.success) Then
        Return result.Success
      End If

      If (result.__isset.userException) Then
        Throw result.UserException
      End If

      If (result.__isset.systemException) Then
        Throw result.SystemException
      End If

      If (result.__isset.notFoundException) Then
        Throw result.NotFoundException
      End If

      ' If you see this exception, you should probably add it to the
      ' throws clause of the API method that produced it
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "updateResource failed: unknown result")

    End Function

    ''' <summary>
    ''' Reads the updateSearch reply the same way as the other recv_ methods, returning Success or
    ''' throwing the first exception found among userException, systemException and
    ''' notFoundException.
    ''' </summary>
    Public Function recv_updateSearch() As Integer

      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If

      Dim result As New updateSearch_result()
      result.Read(iprot_)
      ' The reply is closed before any value is returned or thrown, so the next recv_ call starts
      ' at a message boundary.
      iprot_.ReadMessageEnd()

      If (result.__isset.success) Then
        Return result.Success
      End If

      If (result.__isset.userException) Then
        Throw result.UserException
      End If

      If (result.__isset.systemException) Then
        Throw result.SystemException
      End If

      If (result.__isset.notFoundException) Then
        Throw result.NotFoundException
      End If

      ' If you see this exception, you should probably add it to the
      ' throws clause of the API method that produced it
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "updateSearch failed: unknown result")

    End Function

    ''' <summary>
    ''' Reads the updateSharedNotebook reply. Unlike the other recv_ methods here, it checks
    ''' notFoundException before systemException, so a reply setting both throws the not-found
    ''' exception.
    ''' </summary>
    Public Function recv_updateSharedNotebook() As Integer

      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If

      Dim result As New updateSharedNotebook_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()

      If (result.__isset.success) Then
        Return result.Success
      End If

      If (result.__isset.userException) Then
        Throw result.UserException
      End If

      ' This check comes before systemException, so it decides any reply where both flags are set.
      If (result.__isset.notFoundException) Then
        Throw result.NotFoundException
      End If

      If (result.__isset.systemException) Then
        Throw result.SystemException
      End If

      ' If you see this exception, you should probably add it to the
      ' throws clause of the API method that produced it
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "updateSharedNotebook failed: unknown result")

    End Function

    ''' <summary>
    ''' Reads the updateTag reply following the same sequence as recv_updateNotebook, with exception
    ''' checks in the order userException, systemException, notFoundException.
    ''' </summary>
    Public Function recv_updateTag() As Integer

      Dim msg As TMessage = iprot_.ReadMessageBegin()
      If msg.Type = TMessageType.Exception Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd()
        Throw x
      End If

      Dim result As New updateTag_result()
      result.Read(iprot_)
      iprot_.ReadMessageEnd()

      ' A reply carrying Success = 7 returns 7 at this point, and no exception flags are examined.
      If (result.__isset.success) Then
        Return result.Success
      End If

      If (result.__isset.userException) Then
        Throw result.UserException
      End If

      If (result.__isset.systemException) Then
        Throw result.SystemException
      End If

      If (result.__isset.notFoundException) Then
        Throw result.NotFoundException
      End If

      ' If you see this exception, you should probably add it to the
      ' throws clause of the API method that produced it
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "updateTag failed: unknown result")

    End Function

    ''' <summary>
    ''' Writes an authenticateToSharedNote call. The header carries the call's name, the Call type
    ''' and the current seqid_, and the three strings travel in an args struct. Every send_ method
    ''' below follows the same order: begin message, fill args, write args, end message, flush.
    ''' </summary>
    Public Sub send_authenticateToSharedNote(ByVal guid As String, ByVal noteKey As String, ByVal authenticationToken As String)
      ' The name in the header has to match the call's name string; a different one names a
      ' different remote call.
      oprot_.WriteMessageBegin(New TMessage("authenticateToSharedNote", TMessageType.Call, seqid_))
      Dim args As New authenticateToSharedNote_args()
      args.Guid = guid
      args.NoteKey = noteKey
      args.AuthenticationToken = authenticationToken
      ' The args struct serializes its own fields onto oprot_, between the message begin and end
      ' written here.
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      ' Flushing pushes the buffered call out to the transport, so the matching recv_ read is not
      ' left waiting on a call that was never delivered.
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends authenticateToSharedNotebook with shareKey and authenticationToken as its args, in the
    ''' standard begin, write, end, flush sequence.
    ''' </summary>
    Public Sub send_authenticateToSharedNotebook(ByVal shareKey As String, ByVal authenticationToken As String)
      oprot_.WriteMessageBegin(New TMessage("authenticateToSharedNotebook", TMessageType.Call, seqid_))
      Dim args As New authenticateToSharedNotebook_args()
      args.ShareKey = shareKey
      args.AuthenticationToken = authenticationToken
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends copyNote with three string args: the token, the note guid and the target notebook
    ''' guid.
    ''' </summary>
    Public Sub send_copyNote(ByVal authenticationToken As String, ByVal noteGuid As String, ByVal toNotebookGuid As String)
      oprot_.WriteMessageBegin(New TMessage("copyNote", TMessageType.Call, seqid_))
      Dim args As New copyNote_args()
      args.AuthenticationToken = authenticationToken
      args.NoteGuid = noteGuid
      args.ToNotebookGuid = toNotebookGuid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends createLinkedNotebook; the LinkedNotebook object is placed into args and serialized as
    ''' part of the args struct.
    ''' </summary>
    Public Sub send_createLinkedNotebook(ByVal authenticationToken As String, ByVal linkedNotebook As Evernote.EDAM.Type.LinkedNotebook)
      oprot_.WriteMessageBegin(New TMessage("createLinkedNotebook", TMessageType.Call, seqid_))
      Dim args As New createLinkedNotebook_args()
      args.AuthenticationToken = authenticationToken
      args.LinkedNotebook = linkedNotebook
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends createNote with the Note object placed into args and written in the same call message.
    ''' </summary>
    Public Sub send_createNote(ByVal authenticationToken As String, ByVal note As Evernote.EDAM.Type.Note)
      oprot_.WriteMessageBegin(New TMessage("createNote", TMessageType.Call, seqid_))
      Dim args As New createNote_args()
      args.AuthenticationToken = authenticationToken
      args.Note = note
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends createNotebook; the Notebook object is written inside the args struct.
    ''' </summary>
    Public Sub send_createNotebook(ByVal authenticationToken As String, ByVal notebook As Evernote.EDAM.Type.Notebook)
      oprot_.WriteMessageBegin(New TMessage("createNotebook", TMessageType.Call, seqid_))
      Dim args As New createNotebook_args()
      args.AuthenticationToken = authenticationToken
      args.Notebook = notebook
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends createSearch, writing the SavedSearch object as part of its args.
    ''' </summary>
    Public Sub send_createSearch(ByVal authenticationToken As String, ByVal search As Evernote.EDAM.Type.SavedSearch)
      oprot_.WriteMessageBegin(New TMessage("createSearch", TMessageType.Call, seqid_))
      Dim args As New createSearch_args()
      args.AuthenticationToken = authenticationToken
      args.Search = search
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends createSharedNotebook, writing the SharedNotebook object inside its args.
    ''' </summary>
    Public Sub send_createSharedNotebook(ByVal authenticationToken As String, ByVal sharedNotebook As Evernote.EDAM.Type.SharedNotebook)
      oprot_.WriteMessageBegin(New TMessage("createSharedNotebook", TMessageType.Call, seqid_))
      Dim args As New createSharedNotebook_args()
      args.AuthenticationToken = authenticationToken
      args.SharedNotebook = sharedNotebook
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends createTag, writing the Tag object inside its args.
    ''' </summary>
    Public Sub send_createTag(ByVal authenticationToken As String, ByVal tag As Evernote.EDAM.Type.Tag)
      oprot_.WriteMessageBegin(New TMessage("createTag", TMessageType.Call, seqid_))
      Dim args As New createTag_args()
      args.AuthenticationToken = authenticationToken
      args.Tag = tag
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends deleteNote with the token and the note guid as args.
    ''' </summary>
    Public Sub send_deleteNote(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("deleteNote", TMessageType.Call, seqid_))
      Dim args As New deleteNote_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends emailNote; the NoteEmailParameters object is written as part of the args struct.
    ''' </summary>
    Public Sub send_emailNote(ByVal authenticationToken As String, ByVal parameters As NoteEmailParameters)
      oprot_.WriteMessageBegin(New TMessage("emailNote", TMessageType.Call, seqid_))
      Dim args As New emailNote_args()
      args.AuthenticationToken = authenticationToken
      args.Parameters = parameters
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends expungeInactiveNotes, whose args hold only the authentication token.
    ''' </summary>
    Public Sub send_expungeInactiveNotes(ByVal authenticationToken As String)
      oprot_.WriteMessageBegin(New TMessage("expungeInactiveNotes", TMessageType.Call, seqid_))
      Dim args As New expungeInactiveNotes_args()
      args.AuthenticationToken = authenticationToken
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends expungeLinkedNotebook with the token and a guid.
    ''' </summary>
    Public Sub send_expungeLinkedNotebook(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("expungeLinkedNotebook", TMessageType.Call, seqid_))
      Dim args As New expungeLinkedNotebook_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends expungeNote with the token and a guid.
    ''' </summary>
    Public Sub send_expungeNote(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("expungeNote", TMessageType.Call, seqid_))
      Dim args As New expungeNote_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends expungeNotebook with the token and a guid.
    ''' </summary>
    Public Sub send_expungeNotebook(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("expungeNotebook", TMessageType.Call, seqid_))
      Dim args As New expungeNotebook_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends expungeNotes; the List(Of String) of note guids is placed into args and written by the
    ''' args struct, so its contents at the time of the Write call are what get sent.
    ''' </summary>
    Public Sub send_expungeNotes(ByVal authenticationToken As String, ByVal noteGuids As List(Of String))
      oprot_.WriteMessageBegin(New TMessage("expungeNotes", TMessageType.Call, seqid_))
      Dim args As New expungeNotes_args()
      args.AuthenticationToken = authenticationToken
      args.NoteGuids = noteGuids
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends expungeSearch with the token and a guid.
    ''' </summary>
    Public Sub send_expungeSearch(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("expungeSearch", TMessageType.Call, seqid_))
      Dim args As New expungeSearch_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends expungeSharedNotebooks; the List(Of Long) of ids is placed into args and serialized by
    ''' the args struct during Write.
    ''' </summary>
    Public Sub send_expungeSharedNotebooks(ByVal authenticationToken As String, ByVal sharedNotebookIds As List(Of Long))
      oprot_.WriteMessageBegin(New TMessage("expungeSharedNotebooks", TMessageType.Call, seqid_))
      Dim args As New expungeSharedNotebooks_args()
      args.AuthenticationToken = authenticationToken
      args.SharedNotebookIds = sharedNotebookIds
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends expungeTag with the token and a guid.
    ''' </summary>
    Public Sub send_expungeTag(ByVal authenticationToken As String, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("expungeTag", TMessageType.Call, seqid_))
      Dim args As New expungeTag_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends findNoteCounts with the token, a NoteFilter and the withTrash Boolean. The Boolean is
    ''' written as given, so False is sent just as True is.
    ''' </summary>
    Public Sub send_findNoteCounts(ByVal authenticationToken As String, ByVal filter As NoteFilter, ByVal withTrash As Boolean)
      oprot_.WriteMessageBegin(New TMessage("findNoteCounts", TMessageType.Call, seqid_))
      Dim args As New findNoteCounts_args()
      args.AuthenticationToken = authenticationToken
      args.Filter = filter
      args.WithTrash = withTrash
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends findNoteOffset with the token, a NoteFilter and a note guid.
    ''' </summary>
    Public Sub send_findNoteOffset(ByVal authenticationToken As String, ByVal filter As NoteFilter, ByVal guid As String)
      oprot_.WriteMessageBegin(New TMessage("findNoteOffset", TMessageType.Call, seqid_))
      Dim args As New findNoteOffset_args()
      args.AuthenticationToken = authenticationToken
      args.Filter = filter
      args.Guid = guid
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends findNotes. Offset and maxNotes are copied into args unchanged, so offset 0 with
    ''' maxNotes 50 goes out as exactly those two Integers.
    ''' </summary>
    Public Sub send_findNotes(ByVal authenticationToken As String, ByVal filter As NoteFilter, ByVal offset As Integer, ByVal maxNotes As Integer)
      oprot_.WriteMessageBegin(New TMessage("findNotes", TMessageType.Call, seqid_))
      Dim args As New findNotes_args()
      args.AuthenticationToken = authenticationToken
      args.Filter = filter
      args.Offset = offset
      args.MaxNotes = maxNotes
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends findNotesMetadata, which extends the findNotes arguments with a
    ''' NotesMetadataResultSpec written after maxNotes in args.
    ''' </summary>
    Public Sub send_findNotesMetadata(ByVal authenticationToken As String, ByVal filter As NoteFilter, ByVal offset As Integer, ByVal maxNotes As Integer, ByVal resultSpec As NotesMetadataResultSpec)
      oprot_.WriteMessageBegin(New TMessage("findNotesMetadata", TMessageType.Call, seqid_))
      Dim args As New findNotesMetadata_args()
      args.AuthenticationToken = authenticationToken
      args.Filter = filter
      args.Offset = offset
      args.MaxNotes = maxNotes
      args.ResultSpec = resultSpec
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends findRelated with a RelatedQuery and a RelatedResultSpec, both written inside the args
    ''' struct.
    ''' </summary>
    Public Sub send_findRelated(ByVal authenticationToken As String, ByVal query As RelatedQuery, ByVal resultSpec As RelatedResultSpec)
      oprot_.WriteMessageBegin(New TMessage("findRelated", TMessageType.Call, seqid_))
      Dim args As New findRelated_args()
      args.AuthenticationToken = authenticationToken
      args.Query = query
      args.ResultSpec = resultSpec
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends getDefaultNotebook, whose args hold only the authentication token.
    ''' </summary>
    Public Sub send_getDefaultNotebook(ByVal authenticationToken As String)
      oprot_.WriteMessageBegin(New TMessage("getDefaultNotebook", TMessageType.Call, seqid_))
      Dim args As New getDefaultNotebook_args()
      args.AuthenticationToken = authenticationToken
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends getFilteredSyncChunk. AfterUSN and maxEntries are passed through unchanged, together
    ''' with a SyncChunkFilter.
    ''' </summary>
    Public Sub send_getFilteredSyncChunk(ByVal authenticationToken As String, ByVal afterUSN As Integer, ByVal maxEntries As Integer, ByVal filter As SyncChunkFilter)
      oprot_.WriteMessageBegin(New TMessage("getFilteredSyncChunk", TMessageType.Call, seqid_))
      Dim args As New getFilteredSyncChunk_args()
      args.AuthenticationToken = authenticationToken
      args.AfterUSN = afterUSN
      args.MaxEntries = maxEntries
      args.Filter = filter
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends getLinkedNotebookSyncChunk with the LinkedNotebook, the afterUSN and maxEntries
    ''' Integers and the fullSyncOnly Boolean, all written in one args struct.
    ''' </summary>
    Public Sub send_getLinkedNotebookSyncChunk(ByVal authenticationToken As String, ByVal linkedNotebook As Evernote.EDAM.Type.LinkedNotebook, ByVal afterUSN As Integer, ByVal maxEntries As Integer, ByVal fullSyncOnly As Boolean)
      oprot_.WriteMessageBegin(New TMessage("getLinkedNotebookSyncChunk", TMessageType.Call, seqid_))
      Dim args As New getLinkedNotebookSyncChunk_args()
      args.AuthenticationToken = authenticationToken
      args.LinkedNotebook = linkedNotebook
      args.AfterUSN = afterUSN
      args.MaxEntries = maxEntries
      args.FullSyncOnly = fullSyncOnly
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends getLinkedNotebookSyncState, writing the token and the LinkedNotebook as its args.
    ''' </summary>
    Public Sub send_getLinkedNotebookSyncState(ByVal authenticationToken As String, ByVal linkedNotebook As Evernote.EDAM.Type.LinkedNotebook)
      oprot_.WriteMessageBegin(New TMessage("getLinkedNotebookSyncState", TMessageType.Call, seqid_))
      Dim args As New getLinkedNotebookSyncState_args()
      args.AuthenticationToken = authenticationToken
      args.LinkedNotebook = linkedNotebook
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sends getNote with the token, a guid and four independent Boolean flags. Each flag is copied
    ''' into its own args field, so every combination of the four is sent exactly as given.
    ''' </summary>
    Public Sub send_getNote(ByVal authenticationToken As String, ByVal guid As String, ByVal withContent As Boolean, ByVal withResourcesData As Boolean, ByVal withResourcesRecognition As Boolean, ByVal withResourcesAlternateData As Boolean)
      oprot_.WriteMessageBegin(New TMessage("getNote", TMessageType.Call, seqid_))
      Dim args As New getNote_args()
      args.AuthenticationToken = authenticationToken
      args.Guid = guid
      args.WithContent = withContent
      args.WithResourcesData = withResourcesData
      args.WithResourcesRecognition = withResourcesRecognition
      args.WithResourcesAlternateData = withResourcesAlternateData
      args.Write(oprot_)
      oprot_.WriteMessageEnd()
      oprot_.Transport.Flush()
    End Sub

  End Class

End Class
#End If
