' Handles incoming note-store requests on the server side of a Thrift connection: each handler
' decodes one call's arguments from the input protocol, forwards them to the implementation held
' in iface_, and encodes the outcome as a reply on the output protocol. All handlers follow the
' same order: read the arguments, end the inbound message, call the implementation, then write,
' end and flush the reply. Declared EDAM exceptions become fields of the result object instead of
' escaping, so the caller receives them as part of a normal reply. The handlers share no state
' other than iface_.
Imports Fenmelix.EvernoteConnect.Thrift
Imports Fenmelix.EvernoteConnect.Thrift.Collections
Imports Fenmelix.EvernoteConnect.Thrift.Protocol

Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Error


Partial Public Class NoteStore
  Partial Public Class Processor
    Implements TProcessor
    ''' <summary>
    ''' Every handler delegates to this object. If it is Nothing when a handler runs, the call
    ''' throws NullReferenceException and no reply is written.
    ''' </summary>
    Private iface_ As Iface
    ''' <summary>
    ''' seqid identifies the request. It is copied unchanged into the reply so the client can match
    ''' the reply to its call. iprot and oprot may be different protocol objects.
    ''' </summary>
    Public Sub createLinkedNotebook_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
      Dim args As New createLinkedNotebook_args()
      ' Fills args from the request fields still waiting in iprot. The message header has already
      ' been read by the time this handler runs.
      args.Read(iprot)
      ' Finishes reading the inbound message before any work starts, so the input stream sits at
      ' the start of the next message.
      iprot.ReadMessageEnd()
      Dim result As New createLinkedNotebook_result()
      Try
        ' At most one catch clause runs. Success is assigned only when the call returns normally,
        ' and an exception field is set only when that exception type is thrown. Any other
        ' exception leaves the Sub before a reply is written.
        result.Success = iface_.createLinkedNotebook(args.AuthenticationToken, args.LinkedNotebook)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      End Try
      ' The reply reuses the request's method name and seqid. For example, seqid 7 produces
      ' TMessage("createLinkedNotebook", Reply, 7).
      oprot.WriteMessageBegin(New TMessage("createLinkedNotebook", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      ' Pushes the buffered reply bytes to the transport. Without this the reply could stay in a
      ' buffer and the client would keep waiting.
      oprot.Transport.Flush()
    End Sub
    
    Public Sub createNote_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
      Dim args As New createNote_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As New createNote_result()
      Try
        ' These catch clauses are in a different order from createLinkedNotebook's, but each one
        ' only stores the exception in its own result field.
        result.Success = iface_.createNote(args.AuthenticationToken, args.Note)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("createNote", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub
    
    Public Sub createNotebook_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
      Dim args As New createNotebook_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As New createNotebook_result()
      Try
        ' Only user and system exceptions are caught here. An EDAMNotFoundException thrown by this
        ' call would propagate out of the handler and no reply would be sent.
        result.Success = iface_.createNotebook(args.AuthenticationToken, args.Notebook)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      End Try
      oprot.WriteMessageBegin(New TMessage("createNotebook", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub
    
    Public Sub createSearch_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
      Dim args As New createSearch_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As New createSearch_result()
      Try
        ' Search creation follows the same two-exception pattern as createNotebook.
        result.Success = iface_.createSearch(args.AuthenticationToken, args.Search)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      End Try
      oprot.WriteMessageBegin(New TMessage("createSearch", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub
    
    Public Sub createSharedNotebook_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
      Dim args As New createSharedNotebook_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As New createSharedNotebook_result()
      Try
        ' Catches the same three exception types as createLinkedNotebook, in the same order.
        result.Success = iface_.createSharedNotebook(args.AuthenticationToken, args.SharedNotebook)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      End Try
      oprot.WriteMessageBegin(New TMessage("createSharedNotebook", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub
    
    Public Sub createTag_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
      Dim args As New createTag_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As New createTag_result()
      Try
        ' The created tag returned by the implementation is sent back as Success.
        result.Success = iface_.createTag(args.AuthenticationToken, args.Tag)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("createTag", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub
    
    Public Sub deleteNote_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
      Dim args As New deleteNote_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As New deleteNote_result()
      Try
        ' The guid is passed through without any check. Whatever deleteNote returns becomes
        ' Success.
        result.Success = iface_.deleteNote(args.AuthenticationToken, args.Guid)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("deleteNote", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub
    
    Public Sub emailNote_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
      Dim args As New emailNote_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As New emailNote_result()
      Try
        ' emailNote returns nothing, so result.Success is never assigned. A reply with no
        ' exception field set is what tells the client the call succeeded.
        iface_.emailNote(args.AuthenticationToken, args.Parameters)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      End Try
      oprot.WriteMessageBegin(New TMessage("emailNote", TMessageType.Reply, seqid))
      ' The reply is written even when no field of result was set, so a void call still gets an
      ' answer.
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub
    
    Public Sub expungeInactiveNotes_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
      Dim args As New expungeInactiveNotes_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As New expungeInactiveNotes_result()
      Try
        ' Takes only the authentication token, because the arguments carry no other field for this
        ' call. Its return value goes to Success.
        result.Success = iface_.expungeInactiveNotes(args.AuthenticationToken)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      End Try
      oprot.WriteMessageBegin(New TMessage("expungeInactiveNotes", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub
    
    Public Sub expungeLinkedNotebook_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
      Dim args As New expungeLinkedNotebook_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As New expungeLinkedNotebook_result()
      Try
        ' Only this linked-notebook expunge and createLinkedNotebook list the not-found catch
        ' before the system catch. The effect on result is the same either way.
        result.Success = iface_.expungeLinkedNotebook(args.AuthenticationToken, args.Guid)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      End Try
      oprot.WriteMessageBegin(New TMessage("expungeLinkedNotebook", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub
    
    Public Sub expungeNote_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
      Dim args As New expungeNote_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As New expungeNote_result()
      Try
        ' The single-note expunge returns its value through Success in the same way as deleteNote.
        result.Success = iface_.expungeNote(args.AuthenticationToken, args.Guid)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("expungeNote", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub
    
    Public Sub expungeNotebook_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
      Dim args As New expungeNotebook_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As New expungeNotebook_result()
      Try
        ' Notebook expunge catches the same three exception types as expungeNote.
        result.Success = iface_.expungeNotebook(args.AuthenticationToken, args.Guid)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("expungeNotebook", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub
    
    Public Sub expungeNotes_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
      Dim args As New expungeNotes_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result As New expungeNotes_result()
      Try
        ' The whole NoteGuids collection is handed to the implementation in one call. An empty or
        ' missing collection is passed through unchanged, and how it is handled is left to iface_.
        result.Success = iface_.expungeNotes(args.AuthenticationToken, args.NoteGuids)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("expungeNotes", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      ' Ends the last handler the same way as the others. Each reply is flushed on its own, so
      ' replies are not batched across calls.
      oprot.Transport.Flush()
    End Sub
    
  End Class
  
End Class
