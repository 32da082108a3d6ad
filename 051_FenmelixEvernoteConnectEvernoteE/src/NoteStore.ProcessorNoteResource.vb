' Implements the server side of thirteen NoteStore calls as _Process methods that all follow one
' pattern. Each decodes its call's argument struct from iprot, passes the fields to the matching
' method of the handler held in iface_, and writes the outcome to oprot as a Reply message. Each
' method starts reading at the argument struct, so the message header must already have been
' consumed and its sequence id passed in as seqid. Declared EDAM exceptions from the handler are
' stored in the result struct rather than rethrown, so the client receives them inside a normal
' reply. Any other exception leaves the method before a reply is written.
Imports Fenmelix.EvernoteConnect.Thrift
Imports Fenmelix.EvernoteConnect.Thrift.Collections
Imports Fenmelix.EvernoteConnect.Thrift.Protocol

Partial Public Class NoteStore
  Partial Public Class Processor
    Implements TProcessor

    ''' <summary>
    ''' Forwards the token and guid to the handler and replies with either its return value or the
    ''' one declared exception it raised.
    ''' </summary>
    Public Sub getNoteApplicationData_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args = New getNoteApplicationData_args()
      ' args.Read consumes the argument fields. ReadMessageEnd then closes the incoming message,
      ' so it must come after the read and before any reply is written.
      args.Read(iprot)
      iprot.ReadMessageEnd()
      ' A new result starts with no field set. Exactly one field is filled below: Success on a
      ' normal return, otherwise the field for the exception caught.
      Dim result = New getNoteApplicationData_result()
      Try
        ' If the handler throws, the assignment never happens, so Success stays unset and only the
        ' exception field is written.
        result.Success = iface_.getNoteApplicationData(args.AuthenticationToken, args.Guid)
      Catch userException As Edam.[Error].EDAMUserException
        result.UserException = userException
      Catch systemException As Edam.[Error].EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Edam.[Error].EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      ' The reply echoes the request's seqid so the client can pair it with its call. For example,
      ' a request with seqid 7 gets a Reply message with seqid 7.
      oprot.WriteMessageBegin(New TMessage("getNoteApplicationData", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      ' Flush pushes out any bytes the transport has buffered. Without it, a buffered transport
      ' could hold back the reply.
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Follows the same sequence as getNoteApplicationData_Process, with Key forwarded as the third
    ''' handler argument.
    ''' </summary>
    Public Sub getNoteApplicationDataEntry_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args = New getNoteApplicationDataEntry_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New getNoteApplicationDataEntry_result()
      Try
        result.Success = iface_.getNoteApplicationDataEntry(args.AuthenticationToken, args.Guid, args.Key)
      Catch userException As Edam.[Error].EDAMUserException
        result.UserException = userException
      Catch systemException As Edam.[Error].EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Edam.[Error].EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      ' The message name written here must match the call name the client sent, or the reply will
      ' not be matched to that call.
      oprot.WriteMessageBegin(New TMessage("getNoteApplicationDataEntry", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Forwards token and guid to the handler's getNotebook and replies using the same read, call,
    ''' catch and write order.
    ''' </summary>
    Public Sub getNotebook_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args = New getNotebook_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New getNotebook_result()
      Try
        ' Exceptions are caught in order, user, then system, then not-found, and each lands in its
        ' own result field.
        result.Success = iface_.getNotebook(args.AuthenticationToken, args.Guid)
      Catch userException As Edam.[Error].EDAMUserException
        result.UserException = userException
      Catch systemException As Edam.[Error].EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Edam.[Error].EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("getNotebook", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Forwards token and guid to getNoteContent and replies with the value returned or the
    ''' declared exception.
    ''' </summary>
    Public Sub getNoteContent_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args = New getNoteContent_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New getNoteContent_result()
      Try
        result.Success = iface_.getNoteContent(args.AuthenticationToken, args.Guid)
      Catch userException As Edam.[Error].EDAMUserException
        result.UserException = userException
      Catch systemException As Edam.[Error].EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Edam.[Error].EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("getNoteContent", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Takes four arguments. NoteOnly and TokenizeForIndexing are passed through unchanged after
    ''' the token and guid.
    ''' </summary>
    Public Sub getNoteSearchText_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args = New getNoteSearchText_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New getNoteSearchText_result()
      Try
        result.Success = iface_.getNoteSearchText(args.AuthenticationToken, args.Guid, args.NoteOnly, args.TokenizeForIndexing)
      Catch userException As Edam.[Error].EDAMUserException
        result.UserException = userException
      Catch systemException As Edam.[Error].EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Edam.[Error].EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("getNoteSearchText", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Forwards token and guid to getNoteTagNames using the shared pattern.
    ''' </summary>
    Public Sub getNoteTagNames_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args = New getNoteTagNames_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New getNoteTagNames_result()
      Try
        result.Success = iface_.getNoteTagNames(args.AuthenticationToken, args.Guid)
      Catch userException As Edam.[Error].EDAMUserException
        result.UserException = userException
      Catch systemException As Edam.[Error].EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Edam.[Error].EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("getNoteTagNames", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Its argument struct names the note NoteGuid rather than Guid. It also carries
    ''' UpdateSequenceNum and three WithResources flags.
    ''' </summary>
    Public Sub getNoteVersion_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args = New getNoteVersion_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New getNoteVersion_result()
      Try
        ' All six values are passed positionally, so their order here must match the handler
        ' method's parameter order.
        result.Success = iface_.getNoteVersion(args.AuthenticationToken, args.NoteGuid, args.UpdateSequenceNum, args.WithResourcesData, args.WithResourcesRecognition, args.WithResourcesAlternateData)
      Catch userException As Edam.[Error].EDAMUserException
        result.UserException = userException
      Catch systemException As Edam.[Error].EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Edam.[Error].EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("getNoteVersion", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' The only call here that takes no authentication token. The handler receives UserId and
    ''' PublicUri instead.
    ''' </summary>
    Public Sub getPublicNotebook_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args = New getPublicNotebook_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New getPublicNotebook_result()
      Try
        ' Only system and not-found exceptions are captured. An EDAMUserException or any other
        ' exception propagates out before a reply is written.
        result.Success = iface_.getPublicNotebook(args.UserId, args.PublicUri)
      Catch systemException As Edam.[Error].EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Edam.[Error].EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      ' With no user-exception field set, the result holds only Success, SystemException or
      ' NotFoundException.
      oprot.WriteMessageBegin(New TMessage("getPublicNotebook", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Forwards a guid plus four flags to getResource and replies using the shared pattern.
    ''' </summary>
    Public Sub getResource_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args = New getResource_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New getResource_result()
      Try
        ' The flags are passed in the order WithData, WithRecognition, WithAttributes,
        ' WithAlternateData, which must line up with the handler's parameters.
        result.Success = iface_.getResource(args.AuthenticationToken, args.Guid, args.WithData, args.WithRecognition, args.WithAttributes, args.WithAlternateData)
      Catch userException As Edam.[Error].EDAMUserException
        result.UserException = userException
      Catch systemException As Edam.[Error].EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Edam.[Error].EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("getResource", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Forwards token and guid to getResourceAlternateData and replies with the value returned or
    ''' the declared exception.
    ''' </summary>
    Public Sub getResourceAlternateData_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args = New getResourceAlternateData_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New getResourceAlternateData_result()
      Try
        result.Success = iface_.getResourceAlternateData(args.AuthenticationToken, args.Guid)
      Catch userException As Edam.[Error].EDAMUserException
        result.UserException = userException
      Catch systemException As Edam.[Error].EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Edam.[Error].EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      ' As in every method here, WriteMessageBegin, result.Write and WriteMessageEnd must run in
      ' this order to form a complete message.
      oprot.WriteMessageBegin(New TMessage("getResourceAlternateData", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Same flow as getNoteApplicationData_Process, aimed at the handler's resource-level
    ''' getResourceApplicationData.
    ''' </summary>
    Public Sub getResourceApplicationData_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args = New getResourceApplicationData_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New getResourceApplicationData_result()
      Try
        result.Success = iface_.getResourceApplicationData(args.AuthenticationToken, args.Guid)
      Catch userException As Edam.[Error].EDAMUserException
        result.UserException = userException
      Catch systemException As Edam.[Error].EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Edam.[Error].EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("getResourceApplicationData", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Mirrors getNoteApplicationDataEntry_Process, forwarding Key as the third argument to the
    ''' resource variant.
    ''' </summary>
    Public Sub getResourceApplicationDataEntry_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args = New getResourceApplicationDataEntry_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New getResourceApplicationDataEntry_result()
      Try
        ' A not-found condition raised by the handler is returned to the client in
        ' NotFoundException rather than ending the connection.
        result.Success = iface_.getResourceApplicationDataEntry(args.AuthenticationToken, args.Guid, args.Key)
      Catch userException As Edam.[Error].EDAMUserException
        result.UserException = userException
      Catch systemException As Edam.[Error].EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Edam.[Error].EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      oprot.WriteMessageBegin(New TMessage("getResourceApplicationDataEntry", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      oprot.Transport.Flush()
    End Sub

    ''' <summary>
    ''' Forwards token and guid to getResourceAttributes. It is the last handler in this group and
    ''' follows the same sequence as the others.
    ''' </summary>
    Public Sub getResourceAttributes_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args = New getResourceAttributes_args()
      args.Read(iprot)
      iprot.ReadMessageEnd()
      Dim result = New getResourceAttributes_result()
      Try
        result.Success = iface_.getResourceAttributes(args.AuthenticationToken, args.Guid)
      Catch userException As Edam.[Error].EDAMUserException
        result.UserException = userException
      Catch systemException As Edam.[Error].EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As Edam.[Error].EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      ' The reply name repeats the call name, and seqid is echoed unchanged from the request.
      oprot.WriteMessageBegin(New TMessage("getResourceAttributes", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      ' Flushing last ensures the whole reply, not just part of it, is sent before the method
      ' returns.
      oprot.Transport.Flush()
    End Sub

  End Class

End Class
