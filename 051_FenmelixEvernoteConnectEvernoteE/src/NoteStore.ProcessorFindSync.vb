' Answers the note store's expunge, find, default-notebook, sync and getNote calls on the server
' side, and is compiled only when the SILVERLIGHT symbol is not defined. Each handler builds that
' call's args object from the input protocol and hands its fields unchanged to the matching method
' of iface_. It stores the return value, or a caught EDAM error, in that call's result object. It
' then writes the result as a Reply message named after the call, repeating the request's seqid,
' and flushes the output transport. The handlers share no state besides iface_, and each
' invocation answers one request.
#If Not SILVERLIGHT Then
Imports System
Imports Fenmelix.EvernoteConnect.Thrift
Imports Fenmelix.EvernoteConnect.Thrift.Collections
Imports Fenmelix.EvernoteConnect.Thrift.Protocol

Partial Public Class NoteStore
  Partial Public Class Processor
    Implements TProcessor

    ''' <summary>
    ''' Every process method takes the same steps in this order: read the arguments, end the
    ''' request message, call the service, move a declared EDAM error into the result, then write
    ''' and flush one reply.
    ''' </summary>
    Public Sub expungeSearch_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args As expungeSearch_args = New expungeSearch_args()
      ' args.Read takes this call's argument fields from iprot before anything else runs, and the
      ' service sees only the values stored on args.
      args.Read(iprot)
      ' Ending the request message before the service runs leaves the input protocol at the next
      ' message boundary, even if the service call then throws.
      iprot.ReadMessageEnd()
      Dim result As expungeSearch_result = New expungeSearch_result()
      ' On success only Success is set. When a declared EDAM error is caught, Success stays
      ' unassigned and only that error's field is filled, so the reply carries exactly one
      ' outcome. Any other exception leaves the method before WriteMessageBegin, and the caller
      ' gets no reply for this seqid.
      Try
        result.Success = iface_.expungeSearch(args.AuthenticationToken, args.Guid)
      Catch userException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMUserException
        result.UserException = userException
      Catch systemException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      ' The reply repeats the call name and the incoming seqid so the caller can pair it with
      ' its request. For example, a request sent with seqid 7 gets a reply with seqid 7.
      oprot.WriteMessageBegin(New TMessage("expungeSearch", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      ' Flushing sends the reply now. Without it, a buffering transport could hold the bytes and
      ' the caller would keep waiting.
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this one lists the not-found catch before the system catch. Only
    ''' one catch runs for a thrown error, so the reply still carries a single outcome in the field
    ''' that matches the error's type.
    ''' </summary>
    Public Sub expungeSharedNotebooks_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args As expungeSharedNotebooks_args = New expungeSharedNotebooks_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As expungeSharedNotebooks_result = New expungeSharedNotebooks_result()
      Try
        ' The shared notebook id list is passed on as read. An empty list, or one with repeated
        ' ids, reaches the service unchanged, because this method applies no rule to it.
        result.Success = iface_.expungeSharedNotebooks(args.AuthenticationToken, args.SharedNotebookIds)
      Catch userException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMUserException
        result.UserException = userException
      Catch notFoundException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMNotFoundException
        result.NotFoundException = notFoundException
      Catch systemException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMSystemException
        result.SystemException = systemException
      End Try
      oprot.WriteMessageBegin(New TMessage("expungeSharedNotebooks", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Mirrors expungeSearch_Process step for step. Only the args and result types, the service
    ''' method and the reply name differ.
    ''' </summary>
    Public Sub expungeTag_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args As expungeTag_args = New expungeTag_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As expungeTag_result = New expungeTag_result()
      Try
        ' If the service throws EDAMNotFoundException for this guid, the error is returned in
        ' NotFoundException rather than leaving the method.
        result.Success = iface_.expungeTag(args.AuthenticationToken, args.Guid)
      Catch userException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMUserException
        result.UserException = userException
      Catch systemException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      ' The literal "expungeTag" matches the key under which the constructor registers this
      ' handler, as does the reply name in every handler here.
      oprot.WriteMessageBegin(New TMessage("expungeTag", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    Public Sub findNoteCounts_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args As findNoteCounts_args = New findNoteCounts_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As findNoteCounts_result = New findNoteCounts_result()
      Try
        ' WithTrash is forwarded as read. This method does not decide whether trashed notes are
        ' counted.
        result.Success = iface_.findNoteCounts(args.AuthenticationToken, args.Filter, args.WithTrash)
      Catch userException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMUserException
        result.UserException = userException
      Catch systemException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("findNoteCounts", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    Public Sub findNoteOffset_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args As findNoteOffset_args = New findNoteOffset_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As findNoteOffset_result = New findNoteOffset_result()
      Try
        ' Filter and Guid are passed to the service together. This method does not check that the
        ' filter matches the note with that guid.
        result.Success = iface_.findNoteOffset(args.AuthenticationToken, args.Filter, args.Guid)
      Catch userException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMUserException
        result.UserException = userException
      Catch systemException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("findNoteOffset", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Catches the same three EDAM errors as expungeSearch_Process. It differs only in the four
    ''' arguments it forwards.
    ''' </summary>
    Public Sub findNotes_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args As findNotes_args = New findNotes_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As findNotes_result = New findNotes_result()
      Try
        ' Offset and MaxNotes reach the service exactly as read, with no range check here. For
        ' example, an offset of 50 with MaxNotes 25 is passed on unchanged.
        result.Success = iface_.findNotes(args.AuthenticationToken, args.Filter, args.Offset, args.MaxNotes)
      Catch userException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMUserException
        result.UserException = userException
      Catch systemException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("findNotes", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Takes the same filter, offset and count as findNotes_Process, plus a ResultSpec, and handles
    ''' errors the same way.
    ''' </summary>
    Public Sub findNotesMetadata_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args As findNotesMetadata_args = New findNotesMetadata_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As findNotesMetadata_result = New findNotesMetadata_result()
      Try
        ' Like Offset and MaxNotes, ResultSpec passes through unchanged, so this method does not
        ' choose which note fields come back.
        result.Success = iface_.findNotesMetadata(args.AuthenticationToken, args.Filter, args.Offset, args.MaxNotes, args.ResultSpec)
      Catch userException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMUserException
        result.UserException = userException
      Catch systemException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("findNotesMetadata", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    Public Sub findRelated_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args As findRelated_args = New findRelated_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As findRelated_result = New findRelated_result()
      Try
        ' Query and ResultSpec are passed as read. If either was not set in the request, the value
        ' args holds is forwarded with no default filled in here.
        result.Success = iface_.findRelated(args.AuthenticationToken, args.Query, args.ResultSpec)
      Catch userException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMUserException
        result.UserException = userException
      Catch systemException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("findRelated", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    Public Sub getDefaultNotebook_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args As getDefaultNotebook_args = New getDefaultNotebook_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      ' In this method the result only ever receives Success, UserException or SystemException.
      Dim result As getDefaultNotebook_result = New getDefaultNotebook_result()
      ' Only user and system errors are caught here. A not-found exception thrown by
      ' getDefaultNotebook therefore leaves the method before any reply is written.
      Try
        ' The authentication token is the only argument forwarded, so this request carries nothing
        ' else that affects the call.
        result.Success = iface_.getDefaultNotebook(args.AuthenticationToken)
      Catch userException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMUserException
        result.UserException = userException
      Catch systemException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMSystemException
        result.SystemException = systemException
      End Try
      oprot.WriteMessageBegin(New TMessage("getDefaultNotebook", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    Public Sub getFilteredSyncChunk_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args As getFilteredSyncChunk_args = New getFilteredSyncChunk_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As getFilteredSyncChunk_result = New getFilteredSyncChunk_result()
      ' As in getDefaultNotebook, no not-found exception is caught here. AfterUSN, MaxEntries
      ' and Filter reach the service exactly as read, with no range check in this method.
      Try
        result.Success = iface_.getFilteredSyncChunk(args.AuthenticationToken, args.AfterUSN, args.MaxEntries, args.Filter)
      Catch userException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMUserException
        result.UserException = userException
      Catch systemException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMSystemException
        result.SystemException = systemException
      End Try
      oprot.WriteMessageBegin(New TMessage("getFilteredSyncChunk", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Unlike getFilteredSyncChunk_Process, this handler also catches EDAMNotFoundException, so a
    ''' not-found error comes back in the reply instead of leaving the method.
    ''' </summary>
    Public Sub getLinkedNotebookSyncChunk_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args As getLinkedNotebookSyncChunk_args = New getLinkedNotebookSyncChunk_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As getLinkedNotebookSyncChunk_result = New getLinkedNotebookSyncChunk_result()
      Try
        ' AfterUSN, MaxEntries and FullSyncOnly reach the service exactly as read, with no range
        ' check or adjustment here. For example, an AfterUSN of 0 is forwarded as 0.
        result.Success = iface_.getLinkedNotebookSyncChunk(args.AuthenticationToken, args.LinkedNotebook, args.AfterUSN, args.MaxEntries, args.FullSyncOnly)
      Catch userException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMUserException
        result.UserException = userException
      Catch systemException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("getLinkedNotebookSyncChunk", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    Public Sub getLinkedNotebookSyncState_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args As getLinkedNotebookSyncState_args = New getLinkedNotebookSyncState_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As getLinkedNotebookSyncState_result = New getLinkedNotebookSyncState_result()
      Try
        ' The LinkedNotebook read from the request is passed whole. This method neither inspects
        ' nor alters it.
        result.Success = iface_.getLinkedNotebookSyncState(args.AuthenticationToken, args.LinkedNotebook)
      Catch userException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMUserException
        result.UserException = userException
      Catch systemException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("getLinkedNotebookSyncState", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Forwards a guid and four flags, and catches all three EDAM errors like the other note
    ''' handlers.
    ''' </summary>
    Public Sub getNote_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args As getNote_args = New getNote_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As getNote_result = New getNote_result()
      Try
        ' The four With flags pass through unchanged, so this method adds no rule about which
        ' parts of the note are returned.
        result.Success = iface_.getNote(args.AuthenticationToken, args.Guid, args.WithContent, args.WithResourcesData, args.WithResourcesRecognition, args.WithResourcesAlternateData)
      Catch userException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMUserException
        result.UserException = userException
      Catch systemException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Fenmelix.EvernoteConnect.Evernote.EDAM.Error.EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      ' "getNote" matches the key under which the constructor registers this handler.
      oprot.WriteMessageBegin(New TMessage("getNote", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      ' After this flush the handler returns. It reads nothing more from iprot, so the next
      ' request starts at the message boundary left by ReadMessageEnd.
      oprot.Transport.Flush()
    End Sub

  End Class

End Class
#End If
