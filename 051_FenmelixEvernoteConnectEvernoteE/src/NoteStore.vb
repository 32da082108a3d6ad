' Turns server replies read from the input protocol iprot_ into return values or exceptions for
' the NoteStore client, with one recv_ function per remote operation. Each function reads a
' message header, and a header of type Exception is decoded as a TApplicationException and thrown
' once the message is closed. Otherwise a per-operation result struct reads the body, the message
' is closed, and the struct's __isset flags are tested in a fixed order: success first, then the
' exception flags. A set success flag returns its value and a set exception flag throws that
' exception. If no tested flag is set, a TApplicationException of type MissingResult naming the
' operation is thrown. Every function reads from the shared iprot_, so each call must consume
' exactly one whole reply before the next reply is read.
Imports Fenmelix.EvernoteConnect.Thrift.Collections
Imports Fenmelix.EvernoteConnect.Thrift
Imports Fenmelix.EvernoteConnect.Thrift.Protocol
Imports Fenmelix.EvernoteConnect.Thrift.Transport

Partial Public Class NoteStore
  Partial Public Class Client
    Implements Iface


    ''' <summary>
    ''' Reads the reply for findNoteOffset and yields its Integer. The __isset.success flag decides
    ''' whether the call succeeded, not the value itself, so an offset of 0 is a normal result
    ''' rather than a missing one.
    ''' </summary>
    Public Function recv_findNoteOffset() As Integer
      Dim msg As TMessage = iprot_.ReadMessageBegin
      ' A failure at the protocol level arrives as a message of type Exception instead of a result
      ' struct. Its body is then decoded as a TApplicationException rather than as
      ' findNoteOffset_result.
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        ' The message is closed before throwing, so the protocol is left past this reply and not
        ' partway through it.
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As findNoteOffset_result = New findNoteOffset_result
      ' The flag checks below depend on the __isset values this Read leaves in the struct.
      result.Read(iprot_)
      iprot_.ReadMessageEnd
      ' Success is tested first, so it wins even if an exception flag were also set.
      If result.__isset.success Then
        Return result.Success
      End If
      ' The three exception flags are tested in a fixed order: user, then system, then not-found.
      ' Only the first one set is thrown.
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      ' Example: a reply that holds only notFoundException fails the success, userException and
      ' systemException checks and is thrown here.
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      ' Reached when no tested flag is set, for example when the result struct is empty. The
      ' message names the operation, so the caller can tell which reply had no result.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "findNoteOffset failed: unknown result")
    End Function

    ''' <summary>
    ''' Handles the findNotes reply the same way as recv_findNoteOffset and yields the NoteList from
    ''' the success field.
    ''' </summary>
    Public Function recv_findNotes() As NoteList
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As findNotes_result = New findNotes_result
      result.Read(iprot_)
      ' The message is closed before any return or throw, so every exit leaves iprot_ at the same
      ' point.
      iprot_.ReadMessageEnd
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
      ' A reply with none of the four flags set ends here instead of returning Nothing.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "findNotes failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the NotesMetadataList from a findNotesMetadata reply. It uses the same four-way check
    ''' of success, user, system and not-found.
    ''' </summary>
    Public Function recv_findNotesMetadata() As NotesMetadataList
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      ' Each operation has its own result struct type, because the field that Success reads
      ' differs per call.
      Dim result As findNotesMetadata_result = New findNotesMetadata_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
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
      ' A MissingResult exception here means the body decoded without error but set none of the
      ' four tested flags.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "findNotesMetadata failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the RelatedResult from a findRelated reply, or throws the first exception flag found
    ''' set.
    ''' </summary>
    Public Function recv_findRelated() As RelatedResult
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      ' findRelated_result is read only after the header check, so an Exception-type message never
      ' reaches this struct.
      Dim result As findRelated_result = New findRelated_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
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
      ' No tested flag set ends in MissingResult, as in the other functions.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "findRelated failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the Notebook from a getDefaultNotebook reply. After success, only two exception flags
    ''' are tested here, userException and systemException, and anything else falls through to
    ''' MissingResult.
    ''' </summary>
    Public Function recv_getDefaultNotebook() As Fenmelix.EvernoteConnect.Evernote.EDAM.Type.Notebook
      Dim msg As TMessage = iprot_.ReadMessageBegin
      ' The header type is checked before any body is read, because an Exception-type message has
      ' a different body layout from the result struct.
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getDefaultNotebook_result = New getDefaultNotebook_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
      If result.__isset.success Then
        Return result.Success
      End If
      ' Unlike the four-way functions above, no notFoundException branch follows these two checks.
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      ' Example: a body that sets only an untested field passes both exception checks and lands
      ' here.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getDefaultNotebook failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the SyncChunk from a getFilteredSyncChunk reply. Like recv_getDefaultNotebook, it
    ''' tests only success, userException and systemException.
    ''' </summary>
    Public Function recv_getFilteredSyncChunk() As SyncChunk
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      ' The result struct is a fresh instance for each call, so no flags carry over from an
      ' earlier reply.
      Dim result As getFilteredSyncChunk_result = New getFilteredSyncChunk_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      ' Any reply without one of the three tested flags set ends here.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getFilteredSyncChunk failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the SyncChunk from a getLinkedNotebookSyncChunk reply. This function restores the
    ''' not-found check, so four flags are tested.
    ''' </summary>
    Public Function recv_getLinkedNotebookSyncChunk() As SyncChunk
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getLinkedNotebookSyncChunk_result = New getLinkedNotebookSyncChunk_result
      result.Read(iprot_)
      ' ReadMessageEnd comes after result.Read and before the flag tests, so the message is
      ' already closed on every return and throw.
      iprot_.ReadMessageEnd
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      ' The not-found case is tested last, after the user and system exceptions.
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getLinkedNotebookSyncChunk failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the SyncState from a getLinkedNotebookSyncState reply, using the four-way flag order.
    ''' </summary>
    Public Function recv_getLinkedNotebookSyncState() As SyncState
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getLinkedNotebookSyncState_result = New getLinkedNotebookSyncState_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
      ' Returns only when the success flag is set. A SyncState field filled without the flag is
      ' not returned.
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
      ' If none of the four flags is set, the result is MissingResult.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getLinkedNotebookSyncState failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the Note from a getNote reply. It tests success, then user, system and not-found
    ''' exceptions.
    ''' </summary>
    Public Function recv_getNote() As Fenmelix.EvernoteConnect.Evernote.EDAM.Type.Note
      Dim msg As TMessage = iprot_.ReadMessageBegin
      ' An Exception-type header skips getNote_result entirely and throws the decoded
      ' TApplicationException.
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getNote_result = New getNote_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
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
      ' The operation name in this message is the only thing that tells this MissingResult apart
      ' from those of the other functions.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getNote failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the LazyMap from a getNoteApplicationData reply, or throws the first exception flag
    ''' set in the usual order.
    ''' </summary>
    Public Function recv_getNoteApplicationData() As Fenmelix.EvernoteConnect.Evernote.EDAM.Type.LazyMap
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getNoteApplicationData_result = New getNoteApplicationData_result
      result.Read(iprot_)
      ' The message is closed before the flags are examined, so the caller gets either the value
      ' or the exception with the reply fully read.
      iprot_.ReadMessageEnd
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
      ' No flag set gives MissingResult.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getNoteApplicationData failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the String from a getNoteApplicationDataEntry reply. The success flag, not the
    ''' string's content, decides the outcome, so an empty string counts as success if the flag is
    ''' set.
    ''' </summary>
    Public Function recv_getNoteApplicationDataEntry() As String
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getNoteApplicationDataEntry_result = New getNoteApplicationDataEntry_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
      ' Success is tested before all exception flags.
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
      ' This is the fallback when the reply set none of the four flags.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getNoteApplicationDataEntry failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the Notebook from a getNotebook reply, with the four-way check, unlike
    ''' recv_getDefaultNotebook, which has no not-found branch.
    ''' </summary>
    Public Function recv_getNotebook() As Fenmelix.EvernoteConnect.Evernote.EDAM.Type.Notebook
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getNotebook_result = New getNotebook_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
      If result.__isset.success Then
        Return result.Success
      End If
      If result.__isset.userException Then
        Throw result.UserException
      End If
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      ' Example: a notebook lookup answered with only notFoundException set is thrown here after
      ' the three earlier checks fail.
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getNotebook failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the note content String from a getNoteContent reply, following the same header check
    ''' and four-flag order.
    ''' </summary>
    Public Function recv_getNoteContent() As String
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getNoteContent_result = New getNoteContent_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
      ' Once this flag is set, the exception flags below are never examined.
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
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getNoteContent failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the String from a getNoteSearchText reply. Its handling is the same as
    ''' recv_getNoteContent, apart from the result struct type.
    ''' </summary>
    Public Function recv_getNoteSearchText() As String
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getNoteSearchText_result = New getNoteSearchText_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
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
      ' No tested flag set gives MissingResult.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getNoteSearchText failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the List(Of String) from a getNoteTagNames reply. A set success flag returns the list
    ''' as read, even if it is empty.
    ''' </summary>
    Public Function recv_getNoteTagNames() As List(Of String)
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      ' The List(Of String) comes straight from this struct's Success field after Read.
      Dim result As getNoteTagNames_result = New getNoteTagNames_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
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
      ' Reached only when none of the four flags is set.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getNoteTagNames failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields a Note from a getNoteVersion reply. It uses the same four-way check as recv_getNote
    ''' but reads getNoteVersion_result.
    ''' </summary>
    Public Function recv_getNoteVersion() As Fenmelix.EvernoteConnect.Evernote.EDAM.Type.Note
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getNoteVersion_result = New getNoteVersion_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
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
      ' No tested flag set gives MissingResult.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getNoteVersion failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the Notebook from a getPublicNotebook reply. This is the only function here that
    ''' skips userException and tests just systemException and notFoundException after success.
    ''' </summary>
    Public Function recv_getPublicNotebook() As Fenmelix.EvernoteConnect.Evernote.EDAM.Type.Notebook
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getPublicNotebook_result = New getPublicNotebook_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
      If result.__isset.success Then
        Return result.Success
      End If
      ' systemException is the first exception tested here, because there is no user-exception
      ' branch before it.
      If result.__isset.systemException Then
        Throw result.SystemException
      End If
      If result.__isset.notFoundException Then
        Throw result.NotFoundException
      End If
      ' Example: a reply setting only userException passes both checks here and lands at
      ' MissingResult.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getPublicNotebook failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the Resource from a getResource reply, with the standard four-flag order.
    ''' </summary>
    Public Function recv_getResource() As Fenmelix.EvernoteConnect.Evernote.EDAM.Type.Resource
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getResource_result = New getResource_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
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
      ' No tested flag set gives MissingResult.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getResource failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the Byte() array from a getResourceAlternateData reply. The success flag decides the
    ''' outcome, so an empty array with the flag set is still returned as a result.
    ''' </summary>
    Public Function recv_getResourceAlternateData() As Byte()
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getResourceAlternateData_result = New getResourceAlternateData_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
      If result.__isset.success Then
        ' The array is returned as it comes from the struct's Success field.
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
      ' The fallback when none of the four flags is set.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getResourceAlternateData failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the LazyMap from a getResourceApplicationData reply. It follows
    ''' recv_getNoteApplicationData but reads a resource result struct.
    ''' </summary>
    Public Function recv_getResourceApplicationData() As Fenmelix.EvernoteConnect.Evernote.EDAM.Type.LazyMap
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getResourceApplicationData_result = New getResourceApplicationData_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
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
      ' No tested flag set gives MissingResult.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getResourceApplicationData failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the String from a getResourceApplicationDataEntry reply, checked in the same four-way
    ''' order.
    ''' </summary>
    Public Function recv_getResourceApplicationDataEntry() As String
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getResourceApplicationDataEntry_result = New getResourceApplicationDataEntry_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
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
      ' Reached only when none of the four flags is set.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getResourceApplicationDataEntry failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the ResourceAttributes from a getResourceAttributes reply. It uses the standard
    ''' header check and then the four flags.
    ''' </summary>
    Public Function recv_getResourceAttributes() As Fenmelix.EvernoteConnect.Evernote.EDAM.Type.ResourceAttributes
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getResourceAttributes_result = New getResourceAttributes_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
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
      ' No tested flag set gives MissingResult.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getResourceAttributes failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the Resource from a getResourceByHash reply. It shares the Resource return type and
    ''' the four-way check with recv_getResource.
    ''' </summary>
    Public Function recv_getResourceByHash() As Fenmelix.EvernoteConnect.Evernote.EDAM.Type.Resource
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getResourceByHash_result = New getResourceByHash_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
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
      ' The operation name in this message separates it from the getResource case.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getResourceByHash failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the Byte() array from a getResourceData reply, the same way as
    ''' recv_getResourceAlternateData.
    ''' </summary>
    Public Function recv_getResourceData() As Byte()
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getResourceData_result = New getResourceData_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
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
      ' No tested flag set gives MissingResult.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getResourceData failed: unknown result")
    End Function

    ''' <summary>
    ''' Yields the Byte() array from a getResourceRecognition reply. Like every function here, it
    ''' closes the message before it returns or throws.
    ''' </summary>
    Public Function recv_getResourceRecognition() As Byte()
      Dim msg As TMessage = iprot_.ReadMessageBegin
      If (msg.Type = TMessageType.Exception) Then
        Dim x As TApplicationException = TApplicationException.Read(iprot_)
        iprot_.ReadMessageEnd
        Throw x
      End If
      Dim result As getResourceRecognition_result = New getResourceRecognition_result
      result.Read(iprot_)
      iprot_.ReadMessageEnd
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
      ' This is the last fallback: with no flag set, the reply ends in MissingResult naming
      ' getResourceRecognition.
      Throw New TApplicationException(TApplicationException.ExceptionType.MissingResult, "getResourceRecognition failed: unknown result")
    End Function

  End Class
End Class
