' Server-side handlers for one batch of NoteStore calls: each one decodes a call's arguments from
' the input protocol, invokes the matching method on iface_, and encodes the reply on the output
' protocol. Every handler runs the same sequence: read the args struct, end the incoming message,
' call iface_ inside a Try that turns the declared EDAM exceptions into fields of a result struct,
' then write a Reply message tagged with the caller's seqid and flush. The only state these
' methods share beyond their parameters is iface_. The seqid is passed back unchanged so the
' client can pair each reply with its request.
Imports Fenmelix.EvernoteConnect.Thrift
Imports Fenmelix.EvernoteConnect.Thrift.Protocol
Imports Fenmelix.EvernoteConnect.Thrift.Transport
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.[Error]
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type

Partial Public Class NoteStore
    Partial Public Class Processor
        Implements Fenmelix.EvernoteConnect.Thrift.TProcessor

        ''' <summary>
        ''' Reads the six fields of getResourceByHash_args, then ends the incoming message before
        ''' any work, so the input protocol has fully consumed the request frame before the reply is
        ''' produced.
        ''' </summary>
        Public Sub getResourceByHash_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
            Dim args As New getResourceByHash_args()
            args.Read(iprot)
            ' Ending the read here, rather than after the handler call, keeps the input stream
            ' positioned at the next message even if the handler raises an exception this method
            ' does not catch.
            iprot.ReadMessageEnd()
            Dim result As New getResourceByHash_result()
            Try
                ' The three flags and the hash are forwarded exactly as decoded; no defaults or
                ' validation are applied here, so any checking of ContentHash or NoteGuid is left
                ' to iface_.
                result.Success = iface_.getResourceByHash(args.AuthenticationToken, args.NoteGuid, args.ContentHash, args.WithData, args.WithRecognition, args.WithAlternateData)
            Catch userEx As EDAMUserException
                ' A caught exception is stored instead of Success, which then stays unassigned, so
                ' a reply carries either a value or one exception field. Exception types not
                ' listed in these clauses propagate out, and no reply is written for this seqid.
                result.UserException = userEx
            Catch ex1 As EDAMSystemException
                result.SystemException = ex1
            Catch ex2 As EDAMNotFoundException
                result.NotFoundException = ex2
            End Try
            ' The message name string must match the called method's name and the type must be
            ' Reply, or the client cannot match this response to its pending call.
            oprot.WriteMessageBegin(New TMessage("getResourceByHash", TMessageType.Reply, seqid))
            result.Write(oprot)
            oprot.WriteMessageEnd()
            ' Flushing pushes the encoded reply through a buffered transport; without it the
            ' client could wait on bytes still held in the buffer.
            oprot.Transport.Flush()
        End Sub

        ''' <summary>
        ''' Same decode, call and reply sequence as getResourceByHash_Process, but the request
        ''' identifies the resource by a single Guid.
        ''' </summary>
        Public Sub getResourceData_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
            Dim args As New getResourceData_args()
            args.Read(iprot)
            iprot.ReadMessageEnd()
            Dim result As New getResourceData_result()
            Try
                result.Success = iface_.getResourceData(args.AuthenticationToken, args.Guid)
            Catch userEx As EDAMUserException
                result.UserException = userEx
            Catch ex1 As EDAMSystemException
                result.SystemException = ex1
            Catch ex2 As EDAMNotFoundException
                result.NotFoundException = ex2
            End Try
            oprot.WriteMessageBegin(New TMessage("getResourceData", TMessageType.Reply, seqid))
            result.Write(oprot)
            oprot.WriteMessageEnd()
            oprot.Transport.Flush()
        End Sub

        ''' <summary>
        ''' Follows the same sequence, catching the same three EDAM exception types as the
        ''' resource-data handler.
        ''' </summary>
        Public Sub getResourceRecognition_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
            Dim args As New getResourceRecognition_args()
            args.Read(iprot)
            iprot.ReadMessageEnd()
            Dim result As New getResourceRecognition_result()
            Try
                result.Success = iface_.getResourceRecognition(args.AuthenticationToken, args.Guid)
            Catch userEx As EDAMUserException
                result.UserException = userEx
            Catch ex1 As EDAMSystemException
                result.SystemException = ex1
            Catch ex2 As EDAMNotFoundException
                result.NotFoundException = ex2
            End Try
            oprot.WriteMessageBegin(New TMessage("getResourceRecognition", TMessageType.Reply, seqid))
            result.Write(oprot)
            oprot.WriteMessageEnd()
            oprot.Transport.Flush()
        End Sub

        ''' <summary>
        ''' Follows the same sequence; only the method name in the reply header and the iface_ call
        ''' differ from the neighbouring resource handlers.
        ''' </summary>
        Public Sub getResourceSearchText_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
            Dim args As New getResourceSearchText_args()
            args.Read(iprot)
            iprot.ReadMessageEnd()
            Dim result As New getResourceSearchText_result()
            Try
                result.Success = iface_.getResourceSearchText(args.AuthenticationToken, args.Guid)
            Catch userEx As EDAMUserException
                result.UserException = userEx
            Catch ex1 As EDAMSystemException
                result.SystemException = ex1
            Catch ex2 As EDAMNotFoundException
                result.NotFoundException = ex2
            End Try
            oprot.WriteMessageBegin(New TMessage("getResourceSearchText", TMessageType.Reply, seqid))
            result.Write(oprot)
            oprot.WriteMessageEnd()
            oprot.Transport.Flush()
        End Sub

        ''' <summary>
        ''' Decodes a token and Guid and maps user, system and not-found exceptions onto the
        ''' matching result fields before replying.
        ''' </summary>
        Public Sub getSearch_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
            Dim args As New getSearch_args()
            args.Read(iprot)
            iprot.ReadMessageEnd()
            Dim result As New getSearch_result()
            Try
                result.Success = iface_.getSearch(args.AuthenticationToken, args.Guid)
            Catch userEx As EDAMUserException
                result.UserException = userEx
            Catch ex1 As EDAMSystemException
                result.SystemException = ex1
            Catch ex2 As EDAMNotFoundException
                result.NotFoundException = ex2
            End Try
            oprot.WriteMessageBegin(New TMessage("getSearch", TMessageType.Reply, seqid))
            result.Write(oprot)
            oprot.WriteMessageEnd()
            oprot.Transport.Flush()
        End Sub

        ''' <summary>
        ''' Takes only the authentication token as input. The catch clauses list NotFound before
        ''' System, and only the first clause whose type matches the thrown exception runs, so that
        ''' exception's type alone decides which result field is filled.
        ''' </summary>
        Public Sub getSharedNotebookByAuth_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
            Dim args As New getSharedNotebookByAuth_args()
            args.Read(iprot)
            iprot.ReadMessageEnd()
            Dim result As New getSharedNotebookByAuth_result()
            Try
                result.Success = iface_.getSharedNotebookByAuth(args.AuthenticationToken)
            Catch userEx As EDAMUserException
                result.UserException = userEx
            Catch ex2 As EDAMNotFoundException
                result.NotFoundException = ex2
            Catch ex1 As EDAMSystemException
                result.SystemException = ex1
            End Try
            oprot.WriteMessageBegin(New TMessage("getSharedNotebookByAuth", TMessageType.Reply, seqid))
            result.Write(oprot)
            oprot.WriteMessageEnd()
            oprot.Transport.Flush()
        End Sub

        ''' <summary>
        ''' Only user and system exceptions are caught here; an EDAMNotFoundException from the
        ''' handler is not turned into a result field and leaves the method without a reply being
        ''' written.
        ''' </summary>
        Public Sub getSyncChunk_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
            Dim args As New getSyncChunk_args()
            args.Read(iprot)
            iprot.ReadMessageEnd()
            Dim result As New getSyncChunk_result()
            Try
                ' AfterUSN, MaxEntries and FullSyncOnly pass through unchanged, so a zero or
                ' negative MaxEntries or an AfterUSN of any value reaches iface_ unchecked.
                result.Success = iface_.getSyncChunk(args.AuthenticationToken, args.AfterUSN, args.MaxEntries, args.FullSyncOnly)
            Catch userEx As EDAMUserException
                result.UserException = userEx
            Catch ex1 As EDAMSystemException
                result.SystemException = ex1
            End Try
            oprot.WriteMessageBegin(New TMessage("getSyncChunk", TMessageType.Reply, seqid))
            result.Write(oprot)
            oprot.WriteMessageEnd()
            oprot.Transport.Flush()
        End Sub

        ''' <summary>
        ''' Takes only the token and, like getSyncChunk, declares just the user and system exception
        ''' fields on its result.
        ''' </summary>
        Public Sub getSyncState_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
            Dim args As New getSyncState_args()
            args.Read(iprot)
            iprot.ReadMessageEnd()
            Dim result As New getSyncState_result()
            Try
                result.Success = iface_.getSyncState(args.AuthenticationToken)
            Catch userEx As EDAMUserException
                result.UserException = userEx
            Catch ex1 As EDAMSystemException
                result.SystemException = ex1
            End Try
            oprot.WriteMessageBegin(New TMessage("getSyncState", TMessageType.Reply, seqid))
            result.Write(oprot)
            oprot.WriteMessageEnd()
            oprot.Transport.Flush()
        End Sub

        ''' <summary>
        ''' Identical to getSyncState_Process except that the decoded ClientMetrics struct is
        ''' forwarded alongside the token.
        ''' </summary>
        Public Sub getSyncStateWithMetrics_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
            Dim args As New getSyncStateWithMetrics_args()
            args.Read(iprot)
            iprot.ReadMessageEnd()
            Dim result As New getSyncStateWithMetrics_result()
            Try
                result.Success = iface_.getSyncStateWithMetrics(args.AuthenticationToken, args.ClientMetrics)
            Catch userEx As EDAMUserException
                result.UserException = userEx
            Catch ex1 As EDAMSystemException
                result.SystemException = ex1
            End Try
            oprot.WriteMessageBegin(New TMessage("getSyncStateWithMetrics", TMessageType.Reply, seqid))
            result.Write(oprot)
            oprot.WriteMessageEnd()
            oprot.Transport.Flush()
        End Sub

        ''' <summary>
        ''' Looks up one tag by Guid; the three catch clauses mirror those of the resource handlers
        ''' above.
        ''' </summary>
        Public Sub getTag_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
            Dim args As New getTag_args()
            args.Read(iprot)
            iprot.ReadMessageEnd()
            Dim result As New getTag_result()
            Try
                result.Success = iface_.getTag(args.AuthenticationToken, args.Guid)
            Catch userEx As EDAMUserException
                result.UserException = userEx
            Catch ex1 As EDAMSystemException
                result.SystemException = ex1
            Catch ex2 As EDAMNotFoundException
                result.NotFoundException = ex2
            End Try
            oprot.WriteMessageBegin(New TMessage("getTag", TMessageType.Reply, seqid))
            result.Write(oprot)
            oprot.WriteMessageEnd()
            oprot.Transport.Flush()
        End Sub

        ''' <summary>
        ''' Token-only call; like getSharedNotebookByAuth it lists the NotFound clause before the
        ''' System clause, with the same first-match behaviour.
        ''' </summary>
        Public Sub listLinkedNotebooks_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
            Dim args As New listLinkedNotebooks_args()
            args.Read(iprot)
            iprot.ReadMessageEnd()
            Dim result As New listLinkedNotebooks_result()
            Try
                result.Success = iface_.listLinkedNotebooks(args.AuthenticationToken)
            Catch userEx As EDAMUserException
                result.UserException = userEx
            Catch ex2 As EDAMNotFoundException
                result.NotFoundException = ex2
            Catch ex1 As EDAMSystemException
                result.SystemException = ex1
            End Try
            oprot.WriteMessageBegin(New TMessage("listLinkedNotebooks", TMessageType.Reply, seqid))
            result.Write(oprot)
            oprot.WriteMessageEnd()
            oprot.Transport.Flush()
        End Sub

        ''' <summary>
        ''' Token-only call that catches user and system exceptions only; any other exception
        ''' escapes before the reply header is written.
        ''' </summary>
        Public Sub listNotebooks_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
            Dim args As New listNotebooks_args()
            args.Read(iprot)
            iprot.ReadMessageEnd()
            Dim result As New listNotebooks_result()
            Try
                result.Success = iface_.listNotebooks(args.AuthenticationToken)
            Catch userEx As EDAMUserException
                result.UserException = userEx
            Catch ex1 As EDAMSystemException
                result.SystemException = ex1
            End Try
            oprot.WriteMessageBegin(New TMessage("listNotebooks", TMessageType.Reply, seqid))
            result.Write(oprot)
            oprot.WriteMessageEnd()
            oprot.Transport.Flush()
        End Sub

        ''' <summary>
        ''' Decodes the token and a NoteGuid, calls listNoteVersions, and writes the reply in the
        ''' same order as every handler here: message begin, result struct, message end, flush.
        ''' </summary>
        Public Sub listNoteVersions_Process(seqid As Integer, iprot As TProtocol, oprot As TProtocol)
            Dim args As New listNoteVersions_args()
            args.Read(iprot)
            iprot.ReadMessageEnd()
            Dim result As New listNoteVersions_result()
            Try
                result.Success = iface_.listNoteVersions(args.AuthenticationToken, args.NoteGuid)
            Catch userEx As EDAMUserException
                result.UserException = userEx
            Catch ex1 As EDAMSystemException
                result.SystemException = ex1
            Catch ex2 As EDAMNotFoundException
                result.NotFoundException = ex2
            End Try
            oprot.WriteMessageBegin(New TMessage("listNoteVersions", TMessageType.Reply, seqid))
            result.Write(oprot)
            oprot.WriteMessageEnd()
            oprot.Transport.Flush()
        End Sub

    End Class

End Class
