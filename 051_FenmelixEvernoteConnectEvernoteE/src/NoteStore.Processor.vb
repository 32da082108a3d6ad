' The Processor's constructor (its calls by name) and the _Process method of updateNote, which the
' files beside this one lack, written as those are.
Partial Public Class NoteStore

  Partial Public Class Processor

    ''' <summary>
    ''' Answers the calls with the implementation, each by its _Process method.
    ''' </summary>
    Public Sub New(ByVal iface As Iface)
      ' Every _Process method in this class calls the service through iface_. The object passed in
      ' here does the work for each request, and the Processor only reads the arguments and writes
      ' the reply around that call.
      iface_ = iface
      ' Each key is a call name, and its value is the _Process method for that call. Each key is
      ' assigned once below, and because the Dictionary indexer overwrites on assignment, a
      ' repeated key would silently keep only the last handler.
      processMap_ = New Dictionary(Of String, ProcessFunction)()
      ' The default string comparer of a Dictionary is case-sensitive, so each key must be spelled
      ' exactly as the call name; "createNote" and "CreateNote" would be different keys.
      processMap_("createLinkedNotebook") = AddressOf createLinkedNotebook_Process
      processMap_("createNote") = AddressOf createNote_Process
      processMap_("createNotebook") = AddressOf createNotebook_Process
      processMap_("createSearch") = AddressOf createSearch_Process
      processMap_("createSharedNotebook") = AddressOf createSharedNotebook_Process
      processMap_("createTag") = AddressOf createTag_Process
      processMap_("deleteNote") = AddressOf deleteNote_Process
      processMap_("emailNote") = AddressOf emailNote_Process
      processMap_("expungeInactiveNotes") = AddressOf expungeInactiveNotes_Process
      processMap_("expungeLinkedNotebook") = AddressOf expungeLinkedNotebook_Process
      processMap_("expungeNote") = AddressOf expungeNote_Process
      processMap_("expungeNotebook") = AddressOf expungeNotebook_Process
      processMap_("expungeNotes") = AddressOf expungeNotes_Process
      processMap_("expungeSearch") = AddressOf expungeSearch_Process
      processMap_("expungeSharedNotebooks") = AddressOf expungeSharedNotebooks_Process
      processMap_("expungeTag") = AddressOf expungeTag_Process
      processMap_("findNoteCounts") = AddressOf findNoteCounts_Process
      processMap_("findNoteOffset") = AddressOf findNoteOffset_Process
      processMap_("findNotes") = AddressOf findNotes_Process
      processMap_("findNotesMetadata") = AddressOf findNotesMetadata_Process
      processMap_("findRelated") = AddressOf findRelated_Process
      processMap_("getDefaultNotebook") = AddressOf getDefaultNotebook_Process
      processMap_("getFilteredSyncChunk") = AddressOf getFilteredSyncChunk_Process
      processMap_("getLinkedNotebookSyncChunk") = AddressOf getLinkedNotebookSyncChunk_Process
      processMap_("getLinkedNotebookSyncState") = AddressOf getLinkedNotebookSyncState_Process
      processMap_("getNote") = AddressOf getNote_Process
      processMap_("getNoteApplicationData") = AddressOf getNoteApplicationData_Process
      processMap_("getNoteApplicationDataEntry") = AddressOf getNoteApplicationDataEntry_Process
      processMap_("getNotebook") = AddressOf getNotebook_Process
      processMap_("getNoteContent") = AddressOf getNoteContent_Process
      processMap_("getNoteSearchText") = AddressOf getNoteSearchText_Process
      processMap_("getNoteTagNames") = AddressOf getNoteTagNames_Process
      processMap_("getNoteVersion") = AddressOf getNoteVersion_Process
      processMap_("getPublicNotebook") = AddressOf getPublicNotebook_Process
      processMap_("getResource") = AddressOf getResource_Process
      processMap_("getResourceAlternateData") = AddressOf getResourceAlternateData_Process
      processMap_("getResourceApplicationData") = AddressOf getResourceApplicationData_Process
      processMap_("getResourceApplicationDataEntry") = AddressOf getResourceApplicationDataEntry_Process
      processMap_("getResourceAttributes") = AddressOf getResourceAttributes_Process
      processMap_("getResourceByHash") = AddressOf getResourceByHash_Process
      processMap_("getResourceData") = AddressOf getResourceData_Process
      processMap_("getResourceRecognition") = AddressOf getResourceRecognition_Process
      processMap_("getResourceSearchText") = AddressOf getResourceSearchText_Process
      processMap_("getSearch") = AddressOf getSearch_Process
      processMap_("getSharedNotebookByAuth") = AddressOf getSharedNotebookByAuth_Process
      processMap_("getSyncChunk") = AddressOf getSyncChunk_Process
      processMap_("getSyncState") = AddressOf getSyncState_Process
      processMap_("getSyncStateWithMetrics") = AddressOf getSyncStateWithMetrics_Process
      processMap_("getTag") = AddressOf getTag_Process
      processMap_("listLinkedNotebooks") = AddressOf listLinkedNotebooks_Process
      processMap_("listNotebooks") = AddressOf listNotebooks_Process
      processMap_("listNoteVersions") = AddressOf listNoteVersions_Process
      processMap_("listSearches") = AddressOf listSearches_Process
      processMap_("listSharedNotebooks") = AddressOf listSharedNotebooks_Process
      processMap_("listTags") = AddressOf listTags_Process
      processMap_("listTagsByNotebook") = AddressOf listTagsByNotebook_Process
      processMap_("sendMessageToSharedNotebookMembers") = AddressOf sendMessageToSharedNotebookMembers_Process
      processMap_("setNoteApplicationDataEntry") = AddressOf setNoteApplicationDataEntry_Process
      processMap_("setResourceApplicationDataEntry") = AddressOf setResourceApplicationDataEntry_Process
      processMap_("setSharedNotebookRecipientSettings") = AddressOf setSharedNotebookRecipientSettings_Process
      processMap_("shareNote") = AddressOf shareNote_Process
      processMap_("stopSharingNote") = AddressOf stopSharingNote_Process
      processMap_("unsetNoteApplicationDataEntry") = AddressOf unsetNoteApplicationDataEntry_Process
      processMap_("unsetResourceApplicationDataEntry") = AddressOf unsetResourceApplicationDataEntry_Process
      processMap_("updateNote") = AddressOf updateNote_Process
    End Sub

    ''' <summary>
    ''' Each handler registered in the constructor must have exactly this signature for AddressOf to
    ''' bind to it: the seqid to repeat in the reply, iprot to read the request from, and oprot to
    ''' write the reply to.
    ''' </summary>
    Protected Delegate Sub ProcessFunction(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)

    ''' <summary>
    ''' The note arrives in args.Note, and the service's return value becomes the reply's Success
    ''' field, following the same read, call, capture and reply order as the other handlers.
    ''' </summary>
    Public Sub updateNote_Process(ByVal seqid As Integer, ByVal iprot As TProtocol, ByVal oprot As TProtocol)
      Dim args As New updateNote_args()
      args.Read(iprot)
      ' Closing the request message before the service runs keeps the input protocol at the next
      ' message, even when updateNote throws an exception that none of the catches below handles.
      iprot.ReadMessageEnd()
      Dim result As New updateNote_result()
      Try
        ' On success only Success is assigned. If one of the three EDAM errors is thrown, Success
        ' stays unassigned and only the matching error field is filled before the reply is
        ' written, so the reply carries one outcome.
        result.Success = iface_.updateNote(args.AuthenticationToken, args.Note)
      Catch userException As EDAMUserException
        result.UserException = userException
      Catch systemException As EDAMSystemException
        result.SystemException = systemException
      Catch notFoundException As EDAMNotFoundException
        result.NotFoundException = notFoundException
      End Try
      ' The name "updateNote" written here is the same string under which the constructor
      ' registers this method. The Reply type and the incoming seqid let the caller pair this
      ' reply with its request.
      oprot.WriteMessageBegin(New TMessage("updateNote", TMessageType.Reply, seqid))
      result.Write(oprot)
      oprot.WriteMessageEnd()
      ' Flushing the transport sends the reply at once instead of leaving it in a buffer, where
      ' the caller would keep waiting.
      oprot.Transport.Flush()
    End Sub

  End Class

End Class
