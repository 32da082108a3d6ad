' Server-side Thrift dispatch for the note store service. Process reads a message header, looks
' its name up in processMap_, and passes the sequence id and both protocols to the matching
' handler. Each handler reads its argument struct, ends the incoming message, and calls the
' same-named operation on iface_. It stores the declared EDAM exceptions in the result struct
' instead of letting them propagate, then writes a Reply tagged with the request's seqid and
' flushes. The request has to be read to its end before anything is written, so requests and
' replies stay in step on the shared transport.
Imports System.IO
Imports Fenmelix.EvernoteConnect.Thrift
Imports Fenmelix.EvernoteConnect.Thrift.Collections
Imports Fenmelix.EvernoteConnect.Thrift.Protocol
Imports Fenmelix.EvernoteConnect.Thrift.Transport

Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Error
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Limits
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type

Partial Public Class NoteStore
  Partial Public Class Processor
    Implements Fenmelix.EvernoteConnect.Thrift.TProcessor

    ''' <summary>
    ''' Maps incoming method names to handler delegates; Process looks names up here, and any name
    ''' without an entry is answered with an UnknownMethod exception instead of being dispatched.
    ''' </summary>
    Protected processMap_ As Dictionary(Of String, ProcessFunction)

    ''' <summary>
    ''' Reads the arguments and ends the input message before calling the implementation, so the
    ''' input stream is already at the next message boundary even when the call throws. Only the two
    ''' EDAM exceptions listed are caught; any other exception leaves this method without a reply
    ''' being written and also passes through Process, which catches only IOException.
    ''' </summary>
    Public Sub listSearches_Process(seqid As Int32, iprot As TProtocol, oprot As TProtocol)
      Dim args = New listSearches_args
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New listSearches_result
      ' A caught exception goes into its own field of the result rather than being rethrown, so
      ' the client gets it inside an ordinary Reply message, not as a transport failure.
      Try
        result.Success = iface_.listSearches(args.AuthenticationToken)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      End Try
      ' Echoing seqid lets the client match this reply to its outstanding request; the name
      ' written here is a literal and does not come from the incoming header.
      oprot.WriteMessageBegin(New TMessage("listSearches", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      ' Without the flush, a buffered transport could hold the reply while the client waits for
      ' it.
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Same pattern as listSearches_Process, plus a not-found field that the client can receive as
    ''' a third kind of failure.
    ''' </summary>
    Public Sub listSharedNotebooks_Process(seqid As Int32, iprot As TProtocol, oprot As TProtocol)
      Dim args = New listSharedNotebooks_args
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New listSharedNotebooks_result
      Try
        result.Success = iface_.listSharedNotebooks(args.AuthenticationToken)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      End Try
      oprot.WriteMessageBegin(New TMessage("listSharedNotebooks", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    Public Sub listTags_Process(seqid As Int32, iprot As TProtocol, oprot As TProtocol)
      Dim args = New listTags_args
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New listTags_result
      Try
        result.Success = iface_.listTags(args.AuthenticationToken)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      End Try
      oprot.WriteMessageBegin(New TMessage("listTags", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Passes the notebook GUID through unchanged; a not-found exception is returned to the client
    ''' in the result rather than surfacing here.
    ''' </summary>
    Public Sub listTagsByNotebook_Process(seqid As Int32, iprot As TProtocol, oprot As TProtocol)
      Dim args = New listTagsByNotebook_args
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New listTagsByNotebook_result
      Try
        result.Success = iface_.listTagsByNotebook(args.AuthenticationToken, args.NotebookGuid)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("listTagsByNotebook", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Returns True when a message was handled, including an unknown method name, and False only
    ''' when an IOException shows the transport can no longer be used. The caller can loop on this
    ''' value to serve one message after another.
    ''' </summary>
    Public Function Process(iprot As TProtocol, oprot As TProtocol) As Boolean Implements TProcessor.Process
      Try
        Dim msg = iprot.ReadMessageBegin()
        Dim fn As ProcessFunction = Nothing
        ' TryGetValue leaves fn as Nothing when the name has no entry, which is what the following
        ' check relies on.
        processMap_.TryGetValue(msg.Name, fn)
        If fn Is Nothing Then
          ' The unread argument struct is skipped and the message ended so the next
          ' ReadMessageBegin starts at a real message header; without this, the leftover argument
          ' bytes would be read as the next request.
          TProtocolUtil.Skip(iprot, TType.Struct)
          iprot.ReadMessageEnd()
          Dim x = New TApplicationException(TApplicationException.ExceptionType.UnknownMethod, "Invalid method name: '" & msg.Name & "'")
          ' The error reply uses the Exception message type and echoes the incoming name and
          ' SeqID, so the client can still match it to its call.
          oprot.WriteMessageBegin(New TMessage(msg.Name, TMessageType.Exception, msg.SeqID))
          x.Write(oprot)
          oprot.WriteMessageEnd()
          oprot.Transport.Flush()
          ' Returns True because the stream is still aligned and the connection can serve further
          ' requests.
          Return True
        End If
        ' The handler does all the remaining reading, the reply writing and the flush itself;
        ' Process does nothing after it returns.
        fn(msg.SeqID, iprot, oprot)
      Catch ex As IOException
        ' Other exception types, such as one thrown by an implementation method outside the caught
        ' EDAM types, are not handled here and propagate to the caller.
        Return False
      End Try
      Return True
    End Function

    ''' <summary>
    ''' Forwards the notebook GUID, message text and recipient list unchanged; the value stored in
    ''' Success is whatever the implementation returns.
    ''' </summary>
    Public Sub sendMessageToSharedNotebookMembers_Process(seqid As Int32, iprot As TProtocol, oprot As TProtocol)
      Dim args = New sendMessageToSharedNotebookMembers_args
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New sendMessageToSharedNotebookMembers_result
      Try
        result.Success = iface_.sendMessageToSharedNotebookMembers(args.AuthenticationToken, args.NotebookGuid, args.MessageText, args.Recipients)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      End Try
      oprot.WriteMessageBegin(New TMessage("sendMessageToSharedNotebookMembers", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Sets one key/value entry on the note identified by Guid; the three catch clauses are
    ''' separate types, so an exception is caught only by the clause whose type it matches.
    ''' </summary>
    Public Sub setNoteApplicationDataEntry_Process(seqid As Int32, iprot As TProtocol, oprot As TProtocol)
      Dim args = New setNoteApplicationDataEntry_args
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New setNoteApplicationDataEntry_result
      Try
        result.Success = iface_.setNoteApplicationDataEntry(args.AuthenticationToken, args.Guid, args.Key, args.Value)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("setNoteApplicationDataEntry", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Same flow as setNoteApplicationDataEntry_Process, but the Guid refers to a resource and the
    ''' call goes to the resource variant.
    ''' </summary>
    Public Sub setResourceApplicationDataEntry_Process(seqid As Int32, iprot As TProtocol, oprot As TProtocol)
      Dim args = New setResourceApplicationDataEntry_args
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New setResourceApplicationDataEntry_result
      Try
        result.Success = iface_.setResourceApplicationDataEntry(args.AuthenticationToken, args.Guid, args.Key, args.Value)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("setResourceApplicationDataEntry", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Passes the shared notebook id and the recipient settings struct as read from the wire, with
    ''' no checks in this layer.
    ''' </summary>
    Public Sub setSharedNotebookRecipientSettings_Process(seqid As Int32, iprot As TProtocol, oprot As TProtocol)
      Dim args = New setSharedNotebookRecipientSettings_args
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New setSharedNotebookRecipientSettings_result
      Try
        result.Success = iface_.setSharedNotebookRecipientSettings(args.AuthenticationToken, args.SharedNotebookId, args.RecipientSettings)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      End Try
      oprot.WriteMessageBegin(New TMessage("setSharedNotebookRecipientSettings", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' The implementation's return value is placed in Success and sent back in the reply.
    ''' </summary>
    Public Sub shareNote_Process(seqid As Int32, iprot As TProtocol, oprot As TProtocol)
      Dim args = New shareNote_args
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New shareNote_result
      Try
        result.Success = iface_.shareNote(args.AuthenticationToken, args.Guid)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      End Try
      oprot.WriteMessageBegin(New TMessage("shareNote", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' The implementation returns nothing, so Success is never assigned and a successful call sends
    ''' a result with no exception field set.
    ''' </summary>
    Public Sub stopSharingNote_Process(seqid As Int32, iprot As TProtocol, oprot As TProtocol)
      Dim args = New stopSharingNote_args
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New stopSharingNote_result
      Try
        iface_.stopSharingNote(args.AuthenticationToken, args.Guid)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      End Try
      oprot.WriteMessageBegin(New TMessage("stopSharingNote", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Removes one key from the note's application data; the result handling matches the set
    ''' variant.
    ''' </summary>
    Public Sub unsetNoteApplicationDataEntry_Process(seqid As Int32, iprot As TProtocol, oprot As TProtocol)
      Dim args = New unsetNoteApplicationDataEntry_args
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New unsetNoteApplicationDataEntry_result
      Try
        result.Success = iface_.unsetNoteApplicationDataEntry(args.AuthenticationToken, args.Guid, args.Key)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("unsetNoteApplicationDataEntry", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Resource counterpart of unsetNoteApplicationDataEntry_Process, forwarding Guid and Key
    ''' unchanged and returning the implementation's value in Success.
    ''' </summary>
    Public Sub unsetResourceApplicationDataEntry_Process(seqid As Int32, iprot As TProtocol, oprot As TProtocol)
      Dim args = New unsetResourceApplicationDataEntry_args
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New unsetResourceApplicationDataEntry_result
      Try
        result.Success = iface_.unsetResourceApplicationDataEntry(args.AuthenticationToken, args.Guid, args.Key)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("unsetResourceApplicationDataEntry", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

  End Class

End Class
