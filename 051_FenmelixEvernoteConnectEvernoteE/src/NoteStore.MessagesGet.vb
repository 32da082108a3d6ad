' The request and reply records of the note store's calls that the files beside this one lack, written
' as those records are: a flag per field, Read and Write by field ID, the reply's result or one error.
Partial Public Class NoteStore

  ''' <summary>
  ''' Reply record of getFilteredSyncChunk: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getFilteredSyncChunk_result
    Implements TBase

    ''' <summary>
    ''' One flag per reply slot. A flag turns True as soon as that slot's property is assigned, even
    ''' when the value assigned is Nothing. Write reads these flags, not the values, to decide which
    ''' slot it considers. The structure is marked serializable because the enclosing record is, and
    ''' the record's __isset field is stored along with the values.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      ''' <summary>
      ''' Raised by the Success setter. Read also raises it when field 0 arrives with the struct
      ''' wire type.
      ''' </summary>
      Public success As Boolean
      ''' <summary>
      ''' Raised when field 1 is decoded or UserException is assigned. Write looks at it only when
      ''' the success flag is False.
      ''' </summary>
      Public userException As Boolean
      ''' <summary>
      ''' The last slot Write checks. It counts only when neither the success flag nor the
      ''' user-error flag is raised.
      ''' </summary>
      Public systemException As Boolean
    End Structure

    ''' <summary>
    ''' A public field of a value type, so a caller can clear a flag in place, for example
    ''' __isset.success = False, to keep Write from choosing that slot. A new instance starts with
    ''' every flag False.
    ''' </summary>
    Public __isset As Isset

    ''' <summary>
    ''' Holds the decoded chunk. It stays Nothing until the setter or Read assigns it.
    ''' </summary>
    Private _success As SyncChunk

    ''' <summary>
    ''' Apart from editing __isset directly, assigning this property is the only way the success
    ''' flag becomes True. Assigning Nothing raises it too.
    ''' </summary>
    Public Property Success() As SyncChunk
      Get
        Return _success
      End Get
      Set(ByVal value As SyncChunk)
        ' The flag is raised before the value is stored. So even Success = Nothing counts as set,
        ' and in Write it keeps the error slots from being considered.
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _userException As EDAMUserException

    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    ''' <summary>
    ''' Fills this record from iprot by looping over incoming fields until the stop marker. Fields
    ''' may arrive in any order. Each recognised field is stored through its property, which raises
    ''' the matching flag.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      ' Paired with ReadStructEnd at the bottom of the method. The protocol expects these begin
      ' and end calls to bracket the field loop.
      iprot.ReadStructBegin()
      While True
        ' Each pass consumes one field header, giving the field's ID and wire type. The value
        ' bytes must then be consumed by a read or a Skip before ReadFieldEnd is called.
        Dim field As TField = iprot.ReadFieldBegin()
        ' The stop marker ends the struct. No ReadFieldEnd is issued for it, which is why the loop
        ' exits before the Select.
        If field.Type = TType.Stop Then
          Exit While
        End If
        ' Dispatch is on the numeric ID only; the field name plays no part in decoding. Success
        ' uses ID 0 and the errors use 1 and 2.
        Select Case field.ID
          Case 0
            ' The wire type must match as well as the ID. A struct-typed ID 0 is decoded; any
            ' other type under ID 0 is skipped so the stream stays aligned.
            If field.Type = TType.Struct Then
              ' A new chunk is created and assigned before its own Read runs. If that nested Read
              ' throws, the success flag is already True and Success holds a partly filled object.
              Success = New SyncChunk()
              Success.Read(iprot)
            Else
              ' Skip consumes the value according to its wire type. A value of unexpected type is
              ' therefore dropped without disturbing the fields that follow it.
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 1 carries the user-level error struct. It gets the same type check and
          ' create-then-read order as the success slot.
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 2 carries the system-level error struct.
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' IDs this record does not know, such as ones a newer peer adds, are consumed and
          ' dropped rather than failing the read.
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        ' Closes the field opened by ReadFieldBegin. It runs for decoded and skipped fields alike.
        iprot.ReadFieldEnd()
      End While
      ' Read never clears a flag. On a reused instance, any slot absent from this stream keeps its
      ' earlier value and flag.
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Builds a one-line dump for logs that shows all three slots whatever the flags say. A fresh
    ''' instance prints "getFilteredSyncChunk_result(Success: &lt;null&gt;,UserException:
    ''' &lt;null&gt;,SystemException: &lt;null&gt;)".
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getFilteredSyncChunk_result(")
      sb.Append("Success: ")
      ' The Nothing test avoids calling ToString on a missing object. A present slot is shown
      ' through the nested object's own ToString.
      sb.Append(If(Success Is Nothing, "<null>", Success.ToString()))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Emits at most one slot, chosen by flag in the fixed order success, user error, system error.
    ''' The first raised flag wins even when later flags are raised as well.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      ' The struct name is handed to the protocol. Whether the name reaches the wire depends on
      ' the protocol in use.
      Dim struc As TStruct = New TStruct("getFilteredSyncChunk_result")
      oprot.WriteStructBegin(struc)
      ' A single field descriptor serves the whole method. Its name, type and ID are filled in
      ' just before the WriteFieldBegin that uses them.
      Dim field As TField = New TField()
      ' Example: Read on a stream holding fields 1 and 0 raises both flags. Only field 0 is
      ' written back here, because this test comes first.
      If __isset.success Then
        ' A raised flag with a Nothing value writes no field. Because the ElseIf chain has already
        ' been entered, the error slots are not tried either, and the record carries only the stop
        ' marker.
        If Success IsNot Nothing Then
          ' The name is passed along for protocols that use it. Read in this file matches by ID
          ' and type only.
          field.Name = "Success"
          field.Type = TType.Struct
          ' Must equal the ID that Read matches for the success slot (0). Otherwise a round trip
          ' would land the value in Case Else and lose it.
          field.ID = 0
          oprot.WriteFieldBegin(field)
          Success.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        ' Same guard as for Success: the user-error flag alone is not enough, the object must also
        ' be present.
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        ' Reached only when both earlier flags are False.
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' The stop marker is written on every path, including when no slot was written, so the
      ' reader's loop always ends.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getLinkedNotebookSyncChunk: AuthenticationToken, LinkedNotebook, AfterUSN, MaxEntries, FullSyncOnly.
  ''' </summary>
  <Serializable()> _
  Public Class getLinkedNotebookSyncChunk_args
    Implements TBase

    ''' <summary>
    ''' One presence flag per argument. For the Integer and Boolean arguments, the flag is the only
    ''' way Write can tell "not given" apart from 0 or False.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public linkedNotebook As Boolean
      Public afterUSN As Boolean
      Public maxEntries As Boolean
      Public fullSyncOnly As Boolean
    End Structure

    ''' <summary>
    ''' Starts with every flag False, so a freshly created request writes no argument fields until
    ''' its properties are assigned.
    ''' </summary>
    Public __isset As Isset

    ''' <summary>
    ''' String argument, sent as field 1. Write sends it only when it is both flagged and not
    ''' Nothing.
    ''' </summary>
    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    ''' <summary>
    ''' Nested struct argument, field 2. It is serialised through the struct's own Write.
    ''' </summary>
    Private _linkedNotebook As Evernote.EDAM.Type.LinkedNotebook

    Public Property LinkedNotebook() As Evernote.EDAM.Type.LinkedNotebook
      Get
        Return _linkedNotebook
      End Get
      Set(ByVal value As Evernote.EDAM.Type.LinkedNotebook)
        __isset.linkedNotebook = True
        Me._linkedNotebook = value
      End Set
    End Property

    ''' <summary>
    ''' Integer argument, field 3. As a value type it defaults to 0, yet Write still omits it unless
    ''' the setter was used.
    ''' </summary>
    Private _afterUSN As Integer

    Public Property AfterUSN() As Integer
      Get
        Return _afterUSN
      End Get
      Set(ByVal value As Integer)
        ' Example: AfterUSN = 0 raises this flag, so Write emits field 3 with value 0. A request
        ' where AfterUSN was never assigned emits no field 3, even though the getter also returns
        ' 0.
        __isset.afterUSN = True
        Me._afterUSN = value
      End Set
    End Property

    ''' <summary>
    ''' Integer argument, field 4. It follows the same flag-only rule as AfterUSN.
    ''' </summary>
    Private _maxEntries As Integer

    Public Property MaxEntries() As Integer
      Get
        Return _maxEntries
      End Get
      Set(ByVal value As Integer)
        __isset.maxEntries = True
        Me._maxEntries = value
      End Set
    End Property

    ''' <summary>
    ''' Boolean argument, field 5. False is sent only when the setter was actually called.
    ''' </summary>
    Private _fullSyncOnly As Boolean

    Public Property FullSyncOnly() As Boolean
      Get
        Return _fullSyncOnly
      End Get
      Set(ByVal value As Boolean)
        __isset.fullSyncOnly = True
        Me._fullSyncOnly = value
      End Set
    End Property

    ''' <summary>
    ''' Request-side decoder: IDs 1 to 5 are accepted when their wire types match, and everything
    ''' else is skipped. It raises the same flags Write relies on, so a read-then-write round trip
    ''' keeps exactly the fields that were present.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          ' ID 1 must be a string on the wire. Otherwise the value is skipped and the token keeps
          ' its previous value and flag.
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 2 must be a struct. A new LinkedNotebook is assigned, raising its flag, before its
          ' contents are decoded.
          Case 2
            If field.Type = TType.Struct Then
              LinkedNotebook = New Evernote.EDAM.Type.LinkedNotebook()
              LinkedNotebook.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 3 expects a 32-bit integer. A value sent with another integer width is skipped
          ' here, not converted.
          Case 3
            If field.Type = TType.I32 Then
              AfterUSN = iprot.ReadI32()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' Same 32-bit check for field 4. A mismatch leaves MaxEntries at its previous value and
          ' unflagged.
          Case 4
            If field.Type = TType.I32 Then
              MaxEntries = iprot.ReadI32()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 5 is accepted only with the boolean wire type.
          Case 5
            If field.Type = TType.Bool Then
              FullSyncOnly = iprot.ReadBool()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' Unknown IDs are consumed and ignored, so the remaining fields still decode.
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Produces a readable dump of all five arguments regardless of flags. Unset numbers and
    ''' booleans show as 0 and False, just as if they had been assigned those values.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getLinkedNotebookSyncChunk_args(")
      sb.Append("AuthenticationToken: ")
      ' A Nothing token appends nothing, leaving "AuthenticationToken: " followed directly by the
      ' next separator.
      sb.Append(AuthenticationToken)
      sb.Append(",LinkedNotebook: ")
      sb.Append(If(LinkedNotebook Is Nothing, "<null>", LinkedNotebook.ToString()))
      sb.Append(",AfterUSN: ")
      ' Appended as a number; for example, 1500 prints as "1500".
      sb.Append(AfterUSN)
      sb.Append(",MaxEntries: ")
      sb.Append(MaxEntries)
      sb.Append(",FullSyncOnly: ")
      ' Booleans print as True or False.
      sb.Append(FullSyncOnly)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the set arguments in ascending ID order, 1 to 5. The order is fixed here, while Read
    ''' on the other side accepts any order.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getLinkedNotebookSyncChunk_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Reference-typed arguments need both a value and a raised flag. Assigning Nothing raises
      ' the flag but still leaves the field out.
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' Same double condition for the nested struct. Its own Write runs between this field's begin
      ' and end calls.
      If LinkedNotebook IsNot Nothing AndAlso __isset.linkedNotebook Then
        field.Name = "linkedNotebook"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        LinkedNotebook.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      ' Value-typed arguments depend on the flag alone, because they can never be Nothing.
      If __isset.afterUSN Then
        field.Name = "afterUSN"
        field.Type = TType.I32
        field.ID = 3
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(AfterUSN)
        oprot.WriteFieldEnd()
      End If
      ' Example: when MaxEntries is left unassigned, no field 4 is written, so the receiver sees
      ' the argument as absent rather than as 0.
      If __isset.maxEntries Then
        field.Name = "maxEntries"
        field.Type = TType.I32
        field.ID = 4
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(MaxEntries)
        oprot.WriteFieldEnd()
      End If
      ' Field 5 is written only after an explicit assignment, even when the value assigned was
      ' False.
      If __isset.fullSyncOnly Then
        field.Name = "fullSyncOnly"
        field.Type = TType.Bool
        field.ID = 5
        oprot.WriteFieldBegin(field)
        oprot.WriteBool(FullSyncOnly)
        oprot.WriteFieldEnd()
      End If
      ' Ends the field list so the receiver's Read leaves its loop.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getLinkedNotebookSyncChunk: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getLinkedNotebookSyncChunk_result
    Implements TBase

    ''' <summary>
    ''' Four slots: the chunk plus three error kinds, one more error kind than the filtered-chunk
    ''' reply.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      ''' <summary>
      ''' Flag for the field 3 slot. Write checks it last.
      ''' </summary>
      Public notFoundException As Boolean
    End Structure

    ''' <summary>
    ''' Flags start False. Write checks them in declaration order, so the not-found slot counts only
    ''' when the other three flags are all False.
    ''' </summary>
    Public __isset As Isset

    ''' <summary>
    ''' Decoded result chunk, typed SyncChunk, carried under ID 0.
    ''' </summary>
    Private _success As SyncChunk

    Public Property Success() As SyncChunk
      Get
        Return _success
      End Get
      Set(ByVal value As SyncChunk)
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _userException As EDAMUserException

    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    ''' <summary>
    ''' Error slot tied to ID 3. It is filled only when Read meets a struct under that ID or when
    ''' the setter is used.
    ''' </summary>
    Private _notFoundException As EDAMNotFoundException

    Public Property NotFoundException() As EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(ByVal value As EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property

    ''' <summary>
    ''' Same loop shape as the other reply readers in this file, with IDs 0 to 3 recognised.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          ' The success struct arrives under ID 0 and is decoded by SyncChunk's own Read.
          Case 0
            If field.Type = TType.Struct Then
              Success = New SyncChunk()
              Success.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' Of the sync-chunk replies in this file, only this one decodes ID 3. The getSyncChunk
          ' reply sends ID 3 to Case Else and skips it.
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' Anything beyond ID 3, or any other unexpected ID, is discarded.
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Lists all four slots, so a reply that carried only an error still shows "Success:
    ''' &lt;null&gt;".
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getLinkedNotebookSyncChunk_result(")
      sb.Append("Success: ")
      sb.Append(If(Success Is Nothing, "<null>", Success.ToString()))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      ' The not-found entry comes last, matching the field order.
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Chooses one slot to emit, trying them in the order 0, 1, 2, 3.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getLinkedNotebookSyncChunk_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' If both the success and not-found flags are raised, only the chunk is written and the
      ' not-found error is left out.
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.Struct
          field.ID = 0
          oprot.WriteFieldBegin(field)
          Success.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.notFoundException Then
        ' Reached only when the first three flags are all False. Even here, a flag raised with a
        ' Nothing value writes nothing.
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' Closes the struct after zero or one field.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getLinkedNotebookSyncState: AuthenticationToken, LinkedNotebook.
  ''' </summary>
  <Serializable()> _
  Public Class getLinkedNotebookSyncState_args
    Implements TBase

    ''' <summary>
    ''' Presence flags for the two arguments. Both are reference types, so Write checks each flag
    ''' together with a Nothing test.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public linkedNotebook As Boolean
    End Structure

    ''' <summary>
    ''' All flags are False on a new instance, so nothing is written until the properties are
    ''' assigned.
    ''' </summary>
    Public __isset As Isset

    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    Private _linkedNotebook As Evernote.EDAM.Type.LinkedNotebook

    Public Property LinkedNotebook() As Evernote.EDAM.Type.LinkedNotebook
      Get
        Return _linkedNotebook
      End Get
      Set(ByVal value As Evernote.EDAM.Type.LinkedNotebook)
        __isset.linkedNotebook = True
        Me._linkedNotebook = value
      End Set
    End Property

    ''' <summary>
    ''' Accepts field 1 as a string and field 2 as a struct. Any type mismatch or other ID is
    ''' skipped.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          ' Only the string wire type is accepted for the token.
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' A LinkedNotebook instance is created and assigned first, then filled from the stream
          ' by its own Read.
          Case 2
            If field.Type = TType.Struct Then
              LinkedNotebook = New Evernote.EDAM.Type.LinkedNotebook()
              LinkedNotebook.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps both arguments without regard to their flags.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getLinkedNotebookSyncState_args(")
      sb.Append("AuthenticationToken: ")
      ' Appended as is, so a Nothing token leaves an empty value after the label.
      sb.Append(AuthenticationToken)
      sb.Append(",LinkedNotebook: ")
      sb.Append(If(LinkedNotebook Is Nothing, "<null>", LinkedNotebook.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Emits field 1, then field 2, each only when it is flagged and present.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getLinkedNotebookSyncState_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Example: AuthenticationToken = Nothing raises the flag but fails this test, so the request
      ' goes out without field 1.
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' The nested notebook writes its own fields between this field's begin and end calls.
      If LinkedNotebook IsNot Nothing AndAlso __isset.linkedNotebook Then
        field.Name = "linkedNotebook"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        LinkedNotebook.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      ' The stop marker follows whatever was written, even if no field was written.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getLinkedNotebookSyncState: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getLinkedNotebookSyncState_result
    Implements TBase

    ''' <summary>
    ''' Flags for the SyncState result and three error slots.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    ''' <summary>
    ''' Read and the setters raise these flags. Nothing in this class lowers them.
    ''' </summary>
    Public __isset As Isset

    ''' <summary>
    ''' Result object, typed SyncState, carried under ID 0.
    ''' </summary>
    Private _success As SyncState

    Public Property Success() As SyncState
      Get
        Return _success
      End Get
      Set(ByVal value As SyncState)
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _userException As EDAMUserException

    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    Private _notFoundException As EDAMNotFoundException

    Public Property NotFoundException() As EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(ByVal value As EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property

    ''' <summary>
    ''' Decodes IDs 0 to 3, each only when it arrives with the struct wire type.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          ' Success slot. The struct is decoded by SyncState's own Read.
          Case 0
            If field.Type = TType.Struct Then
              ' Assigning through the property raises the flag before decoding starts. A throw
              ' inside the nested Read therefore leaves the slot flagged.
              Success = New SyncState()
              Success.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' The not-found error arrives under ID 3.
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Lists all four slots. Slots never filled print as &lt;null&gt;.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getLinkedNotebookSyncState_result(")
      sb.Append("Success: ")
      sb.Append(If(Success Is Nothing, "<null>", Success.ToString()))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the first flagged slot, in the order success, user error, system error, not found.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getLinkedNotebookSyncState_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Example: in a record where only SystemException was assigned, the first two tests fail and
      ' field 2 is written.
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.Struct
          field.ID = 0
          oprot.WriteFieldBegin(field)
          Success.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.notFoundException Then
        ' Reached only when the three earlier flags are all False.
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' Written on every path so the reader's loop ends.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getNote: AuthenticationToken, Guid, WithContent, WithResourcesData, WithResourcesRecognition, WithResourcesAlternateData.
  ''' </summary>
  <Serializable()> _
  Public Class getNote_args
    Implements TBase

    ''' <summary>
    ''' Six presence flags. Four of them guard Boolean options whose False value could not otherwise
    ''' be told apart from "not given".
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
      Public withContent As Boolean
      Public withResourcesData As Boolean
      Public withResourcesRecognition As Boolean
      Public withResourcesAlternateData As Boolean
    End Structure

    ''' <summary>
    ''' All flags start False, so an untouched request carries no fields.
    ''' </summary>
    Public __isset As Isset

    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    ''' <summary>
    ''' String identifier, sent as field 2. Like the token, it needs both its flag and a value to be
    ''' written.
    ''' </summary>
    Private _guid As String

    Public Property Guid() As String
      Get
        Return _guid
      End Get
      Set(ByVal value As String)
        __isset.guid = True
        Me._guid = value
      End Set
    End Property

    ''' <summary>
    ''' First of four Boolean options, which occupy fields 3 to 6. Each is sent only after its
    ''' setter has run.
    ''' </summary>
    Private _withContent As Boolean

    Public Property WithContent() As Boolean
      Get
        Return _withContent
      End Get
      Set(ByVal value As Boolean)
        __isset.withContent = True
        Me._withContent = value
      End Set
    End Property

    Private _withResourcesData As Boolean

    Public Property WithResourcesData() As Boolean
      Get
        Return _withResourcesData
      End Get
      Set(ByVal value As Boolean)
        __isset.withResourcesData = True
        Me._withResourcesData = value
      End Set
    End Property

    Private _withResourcesRecognition As Boolean

    Public Property WithResourcesRecognition() As Boolean
      Get
        Return _withResourcesRecognition
      End Get
      Set(ByVal value As Boolean)
        __isset.withResourcesRecognition = True
        Me._withResourcesRecognition = value
      End Set
    End Property

    Private _withResourcesAlternateData As Boolean

    Public Property WithResourcesAlternateData() As Boolean
      Get
        Return _withResourcesAlternateData
      End Get
      Set(ByVal value As Boolean)
        __isset.withResourcesAlternateData = True
        Me._withResourcesAlternateData = value
      End Set
    End Property

    ''' <summary>
    ''' Reads IDs 1 and 2 as strings and IDs 3 to 6 as booleans. A mismatched type or unknown ID is
    ''' skipped, leaving that argument unchanged and unflagged.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          ' The token must arrive with the string wire type.
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' Field 2 must also be a string.
          Case 2
            If field.Type = TType.String Then
              Guid = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' From here on, each option needs the boolean wire type. For example, an integer 1 under
          ' ID 3 is skipped, so WithContent stays False and its flag stays down.
          Case 3
            If field.Type = TType.Bool Then
              WithContent = iprot.ReadBool()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 4
            If field.Type = TType.Bool Then
              WithResourcesData = iprot.ReadBool()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 5
            If field.Type = TType.Bool Then
              WithResourcesRecognition = iprot.ReadBool()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 6
            If field.Type = TType.Bool Then
              WithResourcesAlternateData = iprot.ReadBool()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' Unrecognised fields are consumed and dropped.
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Prints all six arguments with no regard to flags. An option never assigned still shows
    ''' False.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getNote_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(",WithContent: ")
      ' Booleans are rendered as True or False.
      sb.Append(WithContent)
      sb.Append(",WithResourcesData: ")
      sb.Append(WithResourcesData)
      sb.Append(",WithResourcesRecognition: ")
      sb.Append(WithResourcesRecognition)
      sb.Append(",WithResourcesAlternateData: ")
      sb.Append(WithResourcesAlternateData)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Emits the set arguments in ID order, 1 to 6.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getNote_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' The token is left out when it is Nothing, even if flagged.
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' Same rule for the identifier in field 2.
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Guid)
        oprot.WriteFieldEnd()
      End If
      ' Boolean options depend on the flag only. An explicit False is written; an option never
      ' assigned is omitted.
      If __isset.withContent Then
        field.Name = "withContent"
        field.Type = TType.Bool
        field.ID = 3
        oprot.WriteFieldBegin(field)
        oprot.WriteBool(WithContent)
        oprot.WriteFieldEnd()
      End If
      If __isset.withResourcesData Then
        field.Name = "withResourcesData"
        field.Type = TType.Bool
        field.ID = 4
        oprot.WriteFieldBegin(field)
        oprot.WriteBool(WithResourcesData)
        oprot.WriteFieldEnd()
      End If
      If __isset.withResourcesRecognition Then
        field.Name = "withResourcesRecognition"
        field.Type = TType.Bool
        field.ID = 5
        oprot.WriteFieldBegin(field)
        oprot.WriteBool(WithResourcesRecognition)
        oprot.WriteFieldEnd()
      End If
      ' The last option, field 6, follows the same flag-only rule.
      If __isset.withResourcesAlternateData Then
        field.Name = "withResourcesAlternateData"
        field.Type = TType.Bool
        field.ID = 6
        oprot.WriteFieldBegin(field)
        oprot.WriteBool(WithResourcesAlternateData)
        oprot.WriteFieldEnd()
      End If
      ' Ends the argument struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getNote: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getNote_result
    Implements TBase

    ''' <summary>
    ''' Flags for the Note result and three error slots.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    ''' <summary>
    ''' Write reads these flags in declaration order.
    ''' </summary>
    Public __isset As Isset

    ''' <summary>
    ''' The decoded note, carried under ID 0.
    ''' </summary>
    Private _success As Evernote.EDAM.Type.Note

    Public Property Success() As Evernote.EDAM.Type.Note
      Get
        Return _success
      End Get
      Set(ByVal value As Evernote.EDAM.Type.Note)
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _userException As EDAMUserException

    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    Private _notFoundException As EDAMNotFoundException

    Public Property NotFoundException() As EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(ByVal value As EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property

    ''' <summary>
    ''' Decodes IDs 0 to 3, each expected as a struct.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          ' The success slot carries a Note struct.
          Case 0
            If field.Type = TType.Struct Then
              ' The Note is assigned before it is filled. A failure inside its Read leaves the
              ' flag raised and a partial note in place.
              Success = New Evernote.EDAM.Type.Note()
              Success.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 3 is the not-found error.
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps all four slots, each through its own ToString or as &lt;null&gt;.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getNote_result(")
      sb.Append("Success: ")
      sb.Append(If(Success Is Nothing, "<null>", Success.ToString()))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes at most one slot; the first flagged one wins.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getNote_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' When both success and an error are flagged, the note is sent and the error is dropped.
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.Struct
          field.ID = 0
          oprot.WriteFieldBegin(field)
          Success.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.notFoundException Then
        ' Last in the chain. It is written only if present and all earlier flags are False.
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' The stop marker ends the reply.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getNoteApplicationData: AuthenticationToken, Guid.
  ''' </summary>
  <Serializable()> _
  Public Class getNoteApplicationData_args
    Implements TBase

    ''' <summary>
    ''' Two flags for the two string arguments.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
    End Structure

    ''' <summary>
    ''' A fresh instance sends nothing until its properties are assigned.
    ''' </summary>
    Public __isset As Isset

    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    Private _guid As String

    Public Property Guid() As String
      Get
        Return _guid
      End Get
      Set(ByVal value As String)
        __isset.guid = True
        Me._guid = value
      End Set
    End Property

    ''' <summary>
    ''' Accepts both fields, but only with the string wire type.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 2 carries the identifier string.
          Case 2
            If field.Type = TType.String Then
              Guid = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps both strings as is. A Nothing value leaves empty text after its label.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getNoteApplicationData_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes field 1, then field 2, each when flagged and not Nothing.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getNoteApplicationData_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' The identifier needs both its flag and a value.
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Guid)
        oprot.WriteFieldEnd()
      End If
      ' The stop marker closes the request.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getNoteApplicationData: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getNoteApplicationData_result
    Implements TBase

    ''' <summary>
    ''' Flags for the map-typed result and three errors.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' Result carried under ID 0 and decoded by the LazyMap type's own Read.
    ''' </summary>
    Private _success As Evernote.EDAM.Type.LazyMap

    Public Property Success() As Evernote.EDAM.Type.LazyMap
      Get
        Return _success
      End Get
      Set(ByVal value As Evernote.EDAM.Type.LazyMap)
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _userException As EDAMUserException

    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    Private _notFoundException As EDAMNotFoundException

    Public Property NotFoundException() As EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(ByVal value As EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property

    ''' <summary>
    ''' Same four-slot decode as the other reply records in this file.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 0
            If field.Type = TType.Struct Then
              ' A new map object is assigned, then filled through its own Read.
              Success = New Evernote.EDAM.Type.LazyMap()
              Success.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps all four slots, each through its ToString or as &lt;null&gt;.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getNoteApplicationData_result(")
      sb.Append("Success: ")
      sb.Append(If(Success Is Nothing, "<null>", Success.ToString()))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Emits only the first flagged slot.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getNoteApplicationData_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Example: with both Success and NotFoundException assigned, the reply carries field 0 only.
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.Struct
          field.ID = 0
          oprot.WriteFieldBegin(field)
          Success.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.notFoundException Then
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' The stop marker ends the reply.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getNoteApplicationDataEntry: AuthenticationToken, Guid, Key.
  ''' </summary>
  <Serializable()> _
  Public Class getNoteApplicationDataEntry_args
    Implements TBase

    ''' <summary>
    ''' Three flags for the three string arguments.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
      Public key As Boolean
    End Structure

    ''' <summary>
    ''' All flags are False initially.
    ''' </summary>
    Public __isset As Isset

    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    Private _guid As String

    Public Property Guid() As String
      Get
        Return _guid
      End Get
      Set(ByVal value As String)
        __isset.guid = True
        Me._guid = value
      End Set
    End Property

    ''' <summary>
    ''' Third string argument, sent as field 3.
    ''' </summary>
    Private _key As String

    Public Property Key() As String
      Get
        Return _key
      End Get
      Set(ByVal value As String)
        __isset.key = True
        Me._key = value
      End Set
    End Property

    ''' <summary>
    ''' Reads fields 1 to 3, each only when typed as a string.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.String Then
              Guid = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 3 fills Key.
          Case 3
            If field.Type = TType.String Then
              Key = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps the three strings as is.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getNoteApplicationDataEntry_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(",Key: ")
      ' A Nothing key prints as nothing after its label.
      sb.Append(Key)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Emits fields 1, 2 and 3, in that order, when present.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getNoteApplicationDataEntry_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Guid)
        oprot.WriteFieldEnd()
      End If
      ' Key is written under the same double condition as the other strings: flag raised and value
      ' not Nothing.
      If Key IsNot Nothing AndAlso __isset.key Then
        field.Name = "key"
        field.Type = TType.String
        field.ID = 3
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Key)
        oprot.WriteFieldEnd()
      End If
      ' Closes the request.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getNoteApplicationDataEntry: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getNoteApplicationDataEntry_result
    Implements TBase

    ''' <summary>
    ''' Flags for the string result and three errors.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' The result is a plain string, not a struct, which changes how both Read and Write handle
    ''' slot 0.
    ''' </summary>
    Private _success As String

    Public Property Success() As String
      Get
        Return _success
      End Get
      Set(ByVal value As String)
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _userException As EDAMUserException

    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    Private _notFoundException As EDAMNotFoundException

    Public Property NotFoundException() As EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(ByVal value As EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property

    ''' <summary>
    ''' Reads a string at ID 0 and structs at IDs 1 to 3.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 0
            ' Slot 0 must arrive with the string wire type here, unlike the struct-valued replies.
            If field.Type = TType.String Then
              ' The string is assigned directly; no nested Read is involved.
              Success = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps the string result and the three error slots.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getNoteApplicationDataEntry_result(")
      sb.Append("Success: ")
      ' Appended as is, so a Nothing result shows as empty text rather than <null>.
      sb.Append(Success)
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Chooses one slot, trying them in the order 0 to 3.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getNoteApplicationDataEntry_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        ' A flagged Nothing result writes no field and also ends the chain, so no error slot is
        ' tried.
        If Success IsNot Nothing Then
          field.Name = "Success"
          ' Slot 0 uses the string wire type, matching what Read expects.
          field.Type = TType.String
          field.ID = 0
          oprot.WriteFieldBegin(field)
          oprot.WriteString(Success)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.notFoundException Then
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' The stop marker ends the reply.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getNotebook: AuthenticationToken, Guid.
  ''' </summary>
  <Serializable()> _
  Public Class getNotebook_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and identifier strings.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
    End Structure

    Public __isset As Isset

    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    Private _guid As String

    Public Property Guid() As String
      Get
        Return _guid
      End Get
      Set(ByVal value As String)
        __isset.guid = True
        Me._guid = value
      End Set
    End Property

    ''' <summary>
    ''' Takes fields 1 and 2, strings only, and skips anything else.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.String Then
              Guid = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps both arguments as is.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getNotebook_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the present strings in ID order.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getNotebook_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' A flagged Nothing token is left out.
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Guid)
        oprot.WriteFieldEnd()
      End If
      ' The stop marker ends the request.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getNotebook: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getNotebook_result
    Implements TBase

    ''' <summary>
    ''' Flags for the Notebook result and three errors.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' The decoded notebook, carried under ID 0.
    ''' </summary>
    Private _success As Evernote.EDAM.Type.Notebook

    Public Property Success() As Evernote.EDAM.Type.Notebook
      Get
        Return _success
      End Get
      Set(ByVal value As Evernote.EDAM.Type.Notebook)
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _userException As EDAMUserException

    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    Private _notFoundException As EDAMNotFoundException

    Public Property NotFoundException() As EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(ByVal value As EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property

    ''' <summary>
    ''' Decodes four struct slots.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 0
            If field.Type = TType.Struct Then
              ' A new Notebook is assigned, then filled.
              Success = New Evernote.EDAM.Type.Notebook()
              Success.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps all four slots.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getNotebook_result(")
      sb.Append("Success: ")
      sb.Append(If(Success Is Nothing, "<null>", Success.ToString()))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes at most one slot; the first raised flag wins.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getNotebook_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' A raised success flag with no value writes an empty reply body holding only the stop
      ' marker.
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.Struct
          field.ID = 0
          oprot.WriteFieldBegin(field)
          Success.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.notFoundException Then
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' The stop marker ends the reply.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getNoteContent: AuthenticationToken, Guid.
  ''' </summary>
  <Serializable()> _
  Public Class getNoteContent_args
    Implements TBase

    ''' <summary>
    ''' Two flags for the string arguments.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
    End Structure

    Public __isset As Isset

    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    Private _guid As String

    Public Property Guid() As String
      Get
        Return _guid
      End Get
      Set(ByVal value As String)
        __isset.guid = True
        Me._guid = value
      End Set
    End Property

    ''' <summary>
    ''' Same two-string decode as the other single-identifier requests in this file.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.String Then
              Guid = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps the two strings.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getNoteContent_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Emits fields 1 and 2 when present.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getNoteContent_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' The identifier is written only with both its flag and a value.
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Guid)
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getNoteContent: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getNoteContent_result
    Implements TBase

    ''' <summary>
    ''' Flags for the string result and three errors.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' String result, carried under ID 0.
    ''' </summary>
    Private _success As String

    Public Property Success() As String
      Get
        Return _success
      End Get
      Set(ByVal value As String)
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _userException As EDAMUserException

    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    Private _notFoundException As EDAMNotFoundException

    Public Property NotFoundException() As EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(ByVal value As EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property

    ''' <summary>
    ''' Takes a string at ID 0 and structs at IDs 1 to 3.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 0
            ' Only a string-typed ID 0 is accepted.
            If field.Type = TType.String Then
              Success = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' The dump appends the result as is.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getNoteContent_result(")
      sb.Append("Success: ")
      ' Nothing prints as empty text here, not as <null> like the error slots.
      sb.Append(Success)
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' The first flagged slot wins.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getNoteContent_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        ' Written with WriteString, matching the ReadString used on the reading side.
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.String
          field.ID = 0
          oprot.WriteFieldBegin(field)
          oprot.WriteString(Success)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.notFoundException Then
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' The stop marker ends the reply.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getNoteSearchText: AuthenticationToken, Guid, NoteOnly, TokenizeForIndexing.
  ''' </summary>
  <Serializable()> _
  Public Class getNoteSearchText_args
    Implements TBase

    ''' <summary>
    ''' Four flags: two for strings and two for Boolean options.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
      Public noteOnly As Boolean
      Public tokenizeForIndexing As Boolean
    End Structure

    Public __isset As Isset

    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    Private _guid As String

    Public Property Guid() As String
      Get
        Return _guid
      End Get
      Set(ByVal value As String)
        __isset.guid = True
        Me._guid = value
      End Set
    End Property

    ''' <summary>
    ''' Boolean option, field 3.
    ''' </summary>
    Private _noteOnly As Boolean

    Public Property NoteOnly() As Boolean
      Get
        Return _noteOnly
      End Get
      Set(ByVal value As Boolean)
        __isset.noteOnly = True
        Me._noteOnly = value
      End Set
    End Property

    ''' <summary>
    ''' Boolean option, field 4.
    ''' </summary>
    Private _tokenizeForIndexing As Boolean

    Public Property TokenizeForIndexing() As Boolean
      Get
        Return _tokenizeForIndexing
      End Get
      Set(ByVal value As Boolean)
        __isset.tokenizeForIndexing = True
        Me._tokenizeForIndexing = value
      End Set
    End Property

    ''' <summary>
    ''' Takes strings at IDs 1 and 2 and booleans at IDs 3 and 4.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.String Then
              Guid = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 3 must use the boolean wire type.
          Case 3
            If field.Type = TType.Bool Then
              NoteOnly = iprot.ReadBool()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 4 must use the boolean wire type as well.
          Case 4
            If field.Type = TType.Bool Then
              TokenizeForIndexing = iprot.ReadBool()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps all four arguments.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getNoteSearchText_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(",NoteOnly: ")
      sb.Append(NoteOnly)
      sb.Append(",TokenizeForIndexing: ")
      sb.Append(TokenizeForIndexing)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Emits fields in order, 1 to 4.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getNoteSearchText_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Guid)
        oprot.WriteFieldEnd()
      End If
      ' An explicitly assigned False is written; an option never assigned is omitted.
      If __isset.noteOnly Then
        field.Name = "noteOnly"
        field.Type = TType.Bool
        field.ID = 3
        oprot.WriteFieldBegin(field)
        oprot.WriteBool(NoteOnly)
        oprot.WriteFieldEnd()
      End If
      ' Same rule for field 4.
      If __isset.tokenizeForIndexing Then
        field.Name = "tokenizeForIndexing"
        field.Type = TType.Bool
        field.ID = 4
        oprot.WriteFieldBegin(field)
        oprot.WriteBool(TokenizeForIndexing)
        oprot.WriteFieldEnd()
      End If
      ' The stop marker ends the request.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  Partial Public Class getNoteVersion_result

    ''' <summary>
    ''' Flags for the Note result and three error slots. Write below checks them in this order.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    ''' <summary>
    ''' The setter raises the success flag as well as storing the note.
    ''' </summary>
    Public Property Success() As Evernote.EDAM.Type.Note
      Get
        Return _success
      End Get
      Set(ByVal value As Evernote.EDAM.Type.Note)
        ' Raised before the value is stored, so Success = Nothing still counts as set.
        __isset.success = True
        Me._success = value
      End Set
    End Property

    ''' <summary>
    ''' User-error slot, written as ID 1.
    ''' </summary>
    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    ''' <summary>
    ''' System-error slot, written as ID 2.
    ''' </summary>
    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    ''' <summary>
    ''' Not-found slot, written as ID 3.
    ''' </summary>
    Public Property NotFoundException() As EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(ByVal value As EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property

    ''' <summary>
    ''' Serialises at most one slot, in the order success, user error, system error, not found.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getNoteVersion_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Example: with both Success and UserException assigned, only field 0 is written.
      If __isset.success Then
        ' A flagged Nothing writes no field and ends the chain.
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.Struct
          field.ID = 0
          oprot.WriteFieldBegin(field)
          Success.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.notFoundException Then
        ' Reached only when all three earlier flags are False.
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' The stop marker ends the reply.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getPublicNotebook: UserId, PublicUri.
  ''' </summary>
  <Serializable()> _
  Public Class getPublicNotebook_args
    Implements TBase

    ''' <summary>
    ''' Flags for an Integer argument and a string argument. This request has no token argument.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public userId As Boolean
      Public publicUri As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' Integer argument, field 1. It defaults to 0.
    ''' </summary>
    Private _userId As Integer

    ''' <summary>
    ''' Setting this, even to 0, makes Write send field 1.
    ''' </summary>
    Public Property UserId() As Integer
      Get
        Return _userId
      End Get
      Set(ByVal value As Integer)
        __isset.userId = True
        Me._userId = value
      End Set
    End Property

    Private _publicUri As String

    Public Property PublicUri() As String
      Get
        Return _publicUri
      End Get
      Set(ByVal value As String)
        __isset.publicUri = True
        Me._publicUri = value
      End Set
    End Property

    ''' <summary>
    ''' Takes an integer at ID 1 and a string at ID 2.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          ' ID 1 must be a 32-bit integer on the wire.
          Case 1
            If field.Type = TType.I32 Then
              UserId = iprot.ReadI32()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 2 must be a string.
          Case 2
            If field.Type = TType.String Then
              PublicUri = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps both arguments.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getPublicNotebook_args(")
      sb.Append("UserId: ")
      ' Printed as a number, so an unassigned value shows 0.
      sb.Append(UserId)
      sb.Append(",PublicUri: ")
      sb.Append(PublicUri)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the integer first, then the string.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getPublicNotebook_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Flag-only test for the value-type field. Example: if UserId was never set, no field 1 is
      ' written.
      If __isset.userId Then
        field.Name = "userId"
        field.Type = TType.I32
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(UserId)
        oprot.WriteFieldEnd()
      End If
      ' The string needs both its flag and a value.
      If PublicUri IsNot Nothing AndAlso __isset.publicUri Then
        field.Name = "publicUri"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(PublicUri)
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getPublicNotebook: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getPublicNotebook_result
    Implements TBase

    ''' <summary>
    ''' Three slots: result, system error and not-found error. There is no user-error slot.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    ''' <summary>
    ''' Flags start False and are raised only by the setters or Read.
    ''' </summary>
    Public __isset As Isset

    ''' <summary>
    ''' Notebook result, carried under ID 0.
    ''' </summary>
    Private _success As Evernote.EDAM.Type.Notebook

    Public Property Success() As Evernote.EDAM.Type.Notebook
      Get
        Return _success
      End Get
      Set(ByVal value As Evernote.EDAM.Type.Notebook)
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    Private _notFoundException As EDAMNotFoundException

    Public Property NotFoundException() As EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(ByVal value As EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property

    ''' <summary>
    ''' The IDs differ from the four-slot replies: 1 is the system error and 2 is the not-found
    ''' error.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 0
            If field.Type = TType.Struct Then
              Success = New Evernote.EDAM.Type.Notebook()
              Success.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 1 here is the system error, not a user error.
          Case 1
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 2 is the not-found error.
          Case 2
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps the three slots.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getPublicNotebook_result(")
      sb.Append("Success: ")
      sb.Append(If(Success Is Nothing, "<null>", Success.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Emits the first flagged slot among success, system error and not found.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getPublicNotebook_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.Struct
          field.ID = 0
          oprot.WriteFieldBegin(field)
          Success.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          ' The system error goes out as ID 1, matching Read above.
          field.ID = 1
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.notFoundException Then
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          ' The not-found error goes out as ID 2.
          field.ID = 2
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' The stop marker ends the reply.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getResource: AuthenticationToken, Guid, WithData, WithRecognition, WithAttributes, WithAlternateData.
  ''' </summary>
  <Serializable()> _
  Public Class getResource_args
    Implements TBase

    ''' <summary>
    ''' Six flags: two for strings and four for booleans.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
      Public withData As Boolean
      Public withRecognition As Boolean
      Public withAttributes As Boolean
      Public withAlternateData As Boolean
    End Structure

    Public __isset As Isset

    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    Private _guid As String

    Public Property Guid() As String
      Get
        Return _guid
      End Get
      Set(ByVal value As String)
        __isset.guid = True
        Me._guid = value
      End Set
    End Property

    ''' <summary>
    ''' Boolean option, field 3.
    ''' </summary>
    Private _withData As Boolean

    Public Property WithData() As Boolean
      Get
        Return _withData
      End Get
      Set(ByVal value As Boolean)
        __isset.withData = True
        Me._withData = value
      End Set
    End Property

    ''' <summary>
    ''' Boolean option, field 4.
    ''' </summary>
    Private _withRecognition As Boolean

    Public Property WithRecognition() As Boolean
      Get
        Return _withRecognition
      End Get
      Set(ByVal value As Boolean)
        __isset.withRecognition = True
        Me._withRecognition = value
      End Set
    End Property

    ''' <summary>
    ''' Boolean option, field 5.
    ''' </summary>
    Private _withAttributes As Boolean

    Public Property WithAttributes() As Boolean
      Get
        Return _withAttributes
      End Get
      Set(ByVal value As Boolean)
        __isset.withAttributes = True
        Me._withAttributes = value
      End Set
    End Property

    ''' <summary>
    ''' Boolean option, field 6.
    ''' </summary>
    Private _withAlternateData As Boolean

    Public Property WithAlternateData() As Boolean
      Get
        Return _withAlternateData
      End Get
      Set(ByVal value As Boolean)
        __isset.withAlternateData = True
        Me._withAlternateData = value
      End Set
    End Property

    ''' <summary>
    ''' Takes strings at IDs 1 and 2 and booleans at IDs 3 to 6.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.String Then
              Guid = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' Type check for the first boolean option.
          Case 3
            If field.Type = TType.Bool Then
              WithData = iprot.ReadBool()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 4
            If field.Type = TType.Bool Then
              WithRecognition = iprot.ReadBool()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 5
            If field.Type = TType.Bool Then
              WithAttributes = iprot.ReadBool()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' The last option, ID 6.
          Case 6
            If field.Type = TType.Bool Then
              WithAlternateData = iprot.ReadBool()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps all six arguments.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getResource_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(",WithData: ")
      sb.Append(WithData)
      sb.Append(",WithRecognition: ")
      sb.Append(WithRecognition)
      sb.Append(",WithAttributes: ")
      sb.Append(WithAttributes)
      sb.Append(",WithAlternateData: ")
      sb.Append(WithAlternateData)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the arguments in ID order.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getResource_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Guid)
        oprot.WriteFieldEnd()
      End If
      ' Flag-only test for the Boolean options.
      If __isset.withData Then
        field.Name = "withData"
        field.Type = TType.Bool
        field.ID = 3
        oprot.WriteFieldBegin(field)
        oprot.WriteBool(WithData)
        oprot.WriteFieldEnd()
      End If
      If __isset.withRecognition Then
        field.Name = "withRecognition"
        field.Type = TType.Bool
        field.ID = 4
        oprot.WriteFieldBegin(field)
        oprot.WriteBool(WithRecognition)
        oprot.WriteFieldEnd()
      End If
      If __isset.withAttributes Then
        field.Name = "withAttributes"
        field.Type = TType.Bool
        field.ID = 5
        oprot.WriteFieldBegin(field)
        oprot.WriteBool(WithAttributes)
        oprot.WriteFieldEnd()
      End If
      ' Field 6, under the same flag-only rule.
      If __isset.withAlternateData Then
        field.Name = "withAlternateData"
        field.Type = TType.Bool
        field.ID = 6
        oprot.WriteFieldBegin(field)
        oprot.WriteBool(WithAlternateData)
        oprot.WriteFieldEnd()
      End If
      ' The stop marker ends the request.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getResource: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getResource_result
    Implements TBase

    ''' <summary>
    ''' Flags for the Resource result and three errors.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' Resource result, carried under ID 0.
    ''' </summary>
    Private _success As Evernote.EDAM.Type.Resource

    Public Property Success() As Evernote.EDAM.Type.Resource
      Get
        Return _success
      End Get
      Set(ByVal value As Evernote.EDAM.Type.Resource)
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _userException As EDAMUserException

    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    Private _notFoundException As EDAMNotFoundException

    Public Property NotFoundException() As EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(ByVal value As EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property

    ''' <summary>
    ''' Decodes four struct slots.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 0
            If field.Type = TType.Struct Then
              ' A new Resource is assigned, then read.
              Success = New Evernote.EDAM.Type.Resource()
              Success.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps all four slots.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getResource_result(")
      sb.Append("Success: ")
      sb.Append(If(Success Is Nothing, "<null>", Success.ToString()))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes one slot at most.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getResource_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Success wins over any error that is also flagged.
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.Struct
          field.ID = 0
          oprot.WriteFieldBegin(field)
          Success.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.notFoundException Then
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' The stop marker ends the reply.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getResourceAlternateData: AuthenticationToken, Guid.
  ''' </summary>
  <Serializable()> _
  Public Class getResourceAlternateData_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and identifier.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
    End Structure

    Public __isset As Isset

    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    Private _guid As String

    Public Property Guid() As String
      Get
        Return _guid
      End Get
      Set(ByVal value As String)
        __isset.guid = True
        Me._guid = value
      End Set
    End Property

    ''' <summary>
    ''' Takes two string fields and skips everything else.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.String Then
              Guid = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps both strings.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getResourceAlternateData_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes fields 1 and 2 when present.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getResourceAlternateData_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' The identifier needs both its flag and a value.
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Guid)
        oprot.WriteFieldEnd()
      End If
      ' The stop marker ends the request.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  Partial Public Class getResourceAttributes_args

    ''' <summary>
    ''' Flags for the token and identifier. Write consults each one together with a Nothing check.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
    End Structure

    ''' <summary>
    ''' The setter raises the token flag.
    ''' </summary>
    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        ' Raised even for Nothing, but Write still omits a Nothing token.
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    ''' <summary>
    ''' The identifier setter raises its own flag in the same way.
    ''' </summary>
    Public Property Guid() As String
      Get
        Return _guid
      End Get
      Set(ByVal value As String)
        __isset.guid = True
        Me._guid = value
      End Set
    End Property

    ''' <summary>
    ''' Emits field 1, then field 2.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getResourceAttributes_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Requires both the flag and a non-Nothing token.
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' Requires both the flag and a non-Nothing identifier.
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Guid)
        oprot.WriteFieldEnd()
      End If
      ' The stop marker ends the request.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getResourceAttributes: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getResourceAttributes_result
    Implements TBase

    ''' <summary>
    ''' Flags for the attributes result and three errors.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' Attributes struct, carried under ID 0.
    ''' </summary>
    Private _success As Evernote.EDAM.Type.ResourceAttributes

    Public Property Success() As Evernote.EDAM.Type.ResourceAttributes
      Get
        Return _success
      End Get
      Set(ByVal value As Evernote.EDAM.Type.ResourceAttributes)
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _userException As EDAMUserException

    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    Private _notFoundException As EDAMNotFoundException

    Public Property NotFoundException() As EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(ByVal value As EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property

    ''' <summary>
    ''' Decodes four struct slots.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 0
            If field.Type = TType.Struct Then
              ' A new attributes object is assigned, then filled by its own Read.
              Success = New Evernote.EDAM.Type.ResourceAttributes()
              Success.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps all four slots.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getResourceAttributes_result(")
      sb.Append("Success: ")
      sb.Append(If(Success Is Nothing, "<null>", Success.ToString()))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the first flagged slot only.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getResourceAttributes_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.Struct
          field.ID = 0
          oprot.WriteFieldBegin(field)
          Success.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.notFoundException Then
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' The stop marker ends the reply.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getResourceByHash: AuthenticationToken, NoteGuid, ContentHash, WithData, WithRecognition, WithAlternateData.
  ''' </summary>
  <Serializable()> _
  Public Class getResourceByHash_args
    Implements TBase

    ''' <summary>
    ''' Six flags. The third guards a byte array.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public noteGuid As Boolean
      Public contentHash As Boolean
      Public withData As Boolean
      Public withRecognition As Boolean
      Public withAlternateData As Boolean
    End Structure

    Public __isset As Isset

    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    ''' <summary>
    ''' Note identifier string, field 2.
    ''' </summary>
    Private _noteGuid As String

    Public Property NoteGuid() As String
      Get
        Return _noteGuid
      End Get
      Set(ByVal value As String)
        __isset.noteGuid = True
        Me._noteGuid = value
      End Set
    End Property

    ''' <summary>
    ''' Byte-array argument, field 3.
    ''' </summary>
    Private _contentHash As Byte()

    ''' <summary>
    ''' The getter returns the stored array itself, so element changes made by a caller show up in
    ''' the next Write.
    ''' </summary>
    Public Property ContentHash() As Byte()
      Get
        Return _contentHash
      End Get
      Set(ByVal value As Byte())
        ' Raised for any assignment, including Nothing.
        __isset.contentHash = True
        Me._contentHash = value
      End Set
    End Property

    Private _withData As Boolean

    Public Property WithData() As Boolean
      Get
        Return _withData
      End Get
      Set(ByVal value As Boolean)
        __isset.withData = True
        Me._withData = value
      End Set
    End Property

    Private _withRecognition As Boolean

    Public Property WithRecognition() As Boolean
      Get
        Return _withRecognition
      End Get
      Set(ByVal value As Boolean)
        __isset.withRecognition = True
        Me._withRecognition = value
      End Set
    End Property

    Private _withAlternateData As Boolean

    Public Property WithAlternateData() As Boolean
      Get
        Return _withAlternateData
      End Get
      Set(ByVal value As Boolean)
        __isset.withAlternateData = True
        Me._withAlternateData = value
      End Set
    End Property

    ''' <summary>
    ''' Takes strings at IDs 1 and 2, binary at ID 3 and booleans at IDs 4 to 6.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.String Then
              NoteGuid = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' Binary data travels with the string wire type, so the check here is for TType.String.
          Case 3
            If field.Type = TType.String Then
              ' ReadBinary returns the raw bytes without decoding them as text.
              ContentHash = iprot.ReadBinary()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 4
            If field.Type = TType.Bool Then
              WithData = iprot.ReadBool()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 5
            If field.Type = TType.Bool Then
              WithRecognition = iprot.ReadBool()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 6
            If field.Type = TType.Bool Then
              WithAlternateData = iprot.ReadBool()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps all six arguments.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getResourceByHash_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",NoteGuid: ")
      sb.Append(NoteGuid)
      sb.Append(",ContentHash: ")
      ' The cast selects the Object overload of Append, which prints the array's type name rather
      ' than its bytes. Nothing appends nothing.
      sb.Append(CType(ContentHash, Object))
      sb.Append(",WithData: ")
      sb.Append(WithData)
      sb.Append(",WithRecognition: ")
      sb.Append(WithRecognition)
      sb.Append(",WithAlternateData: ")
      sb.Append(WithAlternateData)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Emits fields 1 to 6 in order.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getResourceByHash_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      If NoteGuid IsNot Nothing AndAlso __isset.noteGuid Then
        field.Name = "noteGuid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(NoteGuid)
        oprot.WriteFieldEnd()
      End If
      ' The array needs both its flag and a non-Nothing reference. A zero-length array passes this
      ' test and is written.
      If ContentHash IsNot Nothing AndAlso __isset.contentHash Then
        field.Name = "contentHash"
        ' Binary goes out with the string wire type, matching Read.
        field.Type = TType.String
        field.ID = 3
        oprot.WriteFieldBegin(field)
        ' WriteBinary writes the bytes as given.
        oprot.WriteBinary(ContentHash)
        oprot.WriteFieldEnd()
      End If
      ' Flag-only tests for the Boolean options.
      If __isset.withData Then
        field.Name = "withData"
        field.Type = TType.Bool
        field.ID = 4
        oprot.WriteFieldBegin(field)
        oprot.WriteBool(WithData)
        oprot.WriteFieldEnd()
      End If
      If __isset.withRecognition Then
        field.Name = "withRecognition"
        field.Type = TType.Bool
        field.ID = 5
        oprot.WriteFieldBegin(field)
        oprot.WriteBool(WithRecognition)
        oprot.WriteFieldEnd()
      End If
      If __isset.withAlternateData Then
        field.Name = "withAlternateData"
        field.Type = TType.Bool
        field.ID = 6
        oprot.WriteFieldBegin(field)
        oprot.WriteBool(WithAlternateData)
        oprot.WriteFieldEnd()
      End If
      ' The stop marker ends the request.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getResourceByHash: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getResourceByHash_result
    Implements TBase

    ''' <summary>
    ''' Flags for the Resource result and three errors.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' Resource result, carried under ID 0.
    ''' </summary>
    Private _success As Evernote.EDAM.Type.Resource

    Public Property Success() As Evernote.EDAM.Type.Resource
      Get
        Return _success
      End Get
      Set(ByVal value As Evernote.EDAM.Type.Resource)
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _userException As EDAMUserException

    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    Private _notFoundException As EDAMNotFoundException

    Public Property NotFoundException() As EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(ByVal value As EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property

    ''' <summary>
    ''' Decodes four struct slots.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 0
            If field.Type = TType.Struct Then
              Success = New Evernote.EDAM.Type.Resource()
              Success.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps all four slots.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getResourceByHash_result(")
      sb.Append("Success: ")
      sb.Append(If(Success Is Nothing, "<null>", Success.ToString()))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes at most one slot.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getResourceByHash_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' When success and an error are both flagged, only the resource is written.
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.Struct
          field.ID = 0
          oprot.WriteFieldBegin(field)
          Success.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.notFoundException Then
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' The stop marker ends the reply.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getResourceData: AuthenticationToken, Guid.
  ''' </summary>
  <Serializable()> _
  Public Class getResourceData_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and identifier.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
    End Structure

    Public __isset As Isset

    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    Private _guid As String

    Public Property Guid() As String
      Get
        Return _guid
      End Get
      Set(ByVal value As String)
        __isset.guid = True
        Me._guid = value
      End Set
    End Property

    ''' <summary>
    ''' Takes the two string fields and skips the rest.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.String Then
              Guid = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps both strings.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getResourceData_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes fields 1 and 2 when present.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getResourceData_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Guid)
        oprot.WriteFieldEnd()
      End If
      ' The stop marker ends the request.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getResourceData: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getResourceData_result
    Implements TBase

    ''' <summary>
    ''' Flags for the binary result and three errors.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' Raw bytes returned under ID 0.
    ''' </summary>
    Private _success As Byte()

    ''' <summary>
    ''' The getter hands out the stored array itself, not a copy.
    ''' </summary>
    Public Property Success() As Byte()
      Get
        Return _success
      End Get
      Set(ByVal value As Byte())
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _userException As EDAMUserException

    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    Private _notFoundException As EDAMNotFoundException

    Public Property NotFoundException() As EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(ByVal value As EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property

    ''' <summary>
    ''' Takes binary at ID 0 and structs at IDs 1 to 3.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 0
            ' Binary uses the string wire type.
            If field.Type = TType.String Then
              ' Raw bytes are stored as returned by ReadBinary.
              Success = iprot.ReadBinary()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps all four slots.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getResourceData_result(")
      sb.Append("Success: ")
      ' The Object overload prints the array's type name, not its contents.
      sb.Append(CType(Success, Object))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the first flagged slot.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getResourceData_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        ' A flagged Nothing array writes no field and ends the chain.
        If Success IsNot Nothing Then
          field.Name = "Success"
          ' The string wire type, matching Read's check.
          field.Type = TType.String
          field.ID = 0
          oprot.WriteFieldBegin(field)
          ' Raw bytes are written unchanged.
          oprot.WriteBinary(Success)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.notFoundException Then
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' The stop marker ends the reply.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getResourceRecognition: AuthenticationToken, Guid.
  ''' </summary>
  <Serializable()> _
  Public Class getResourceRecognition_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and identifier.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
    End Structure

    Public __isset As Isset

    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    Private _guid As String

    Public Property Guid() As String
      Get
        Return _guid
      End Get
      Set(ByVal value As String)
        __isset.guid = True
        Me._guid = value
      End Set
    End Property

    ''' <summary>
    ''' Takes two string fields.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.String Then
              Guid = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps both strings.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getResourceRecognition_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes fields 1 and 2 when present.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getResourceRecognition_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Guid)
        oprot.WriteFieldEnd()
      End If
      ' The stop marker ends the request.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getResourceRecognition: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getResourceRecognition_result
    Implements TBase

    ''' <summary>
    ''' Flags for the binary result and three errors.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' Raw bytes, carried under ID 0.
    ''' </summary>
    Private _success As Byte()

    Public Property Success() As Byte()
      Get
        Return _success
      End Get
      Set(ByVal value As Byte())
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _userException As EDAMUserException

    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    Private _notFoundException As EDAMNotFoundException

    Public Property NotFoundException() As EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(ByVal value As EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property

    ''' <summary>
    ''' Takes binary at ID 0 and structs at IDs 1 to 3.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 0
            ' Binary arrives with the string wire type.
            If field.Type = TType.String Then
              Success = iprot.ReadBinary()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps all four slots.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getResourceRecognition_result(")
      sb.Append("Success: ")
      ' Prints the array's type name rather than its bytes.
      sb.Append(CType(Success, Object))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes one slot at most.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getResourceRecognition_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        ' A present array is required even when its flag is raised.
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.String
          field.ID = 0
          oprot.WriteFieldBegin(field)
          oprot.WriteBinary(Success)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.notFoundException Then
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' The stop marker ends the reply.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getResourceSearchText: AuthenticationToken, Guid.
  ''' </summary>
  <Serializable()> _
  Public Class getResourceSearchText_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and identifier.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
    End Structure

    Public __isset As Isset

    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    Private _guid As String

    Public Property Guid() As String
      Get
        Return _guid
      End Get
      Set(ByVal value As String)
        __isset.guid = True
        Me._guid = value
      End Set
    End Property

    ''' <summary>
    ''' Takes two string fields.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.String Then
              Guid = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps both strings.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getResourceSearchText_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes fields 1 and 2 when present.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getResourceSearchText_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Guid)
        oprot.WriteFieldEnd()
      End If
      ' The stop marker ends the request.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getResourceSearchText: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getResourceSearchText_result
    Implements TBase

    ''' <summary>
    ''' Flags for the string result and three errors.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' String result, carried under ID 0.
    ''' </summary>
    Private _success As String

    Public Property Success() As String
      Get
        Return _success
      End Get
      Set(ByVal value As String)
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _userException As EDAMUserException

    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    Private _notFoundException As EDAMNotFoundException

    Public Property NotFoundException() As EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(ByVal value As EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property

    ''' <summary>
    ''' Takes a string at ID 0 and structs at IDs 1 to 3.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 0
            ' Only a string-typed ID 0 is accepted.
            If field.Type = TType.String Then
              Success = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps all four slots.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getResourceSearchText_result(")
      sb.Append("Success: ")
      ' A Nothing result prints as empty text.
      sb.Append(Success)
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the first flagged slot.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getResourceSearchText_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        ' Requires the value as well as the flag.
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.String
          field.ID = 0
          oprot.WriteFieldBegin(field)
          oprot.WriteString(Success)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.notFoundException Then
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' The stop marker ends the reply.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getSearch: AuthenticationToken, Guid.
  ''' </summary>
  <Serializable()> _
  Public Class getSearch_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and identifier.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
    End Structure

    Public __isset As Isset

    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    Private _guid As String

    Public Property Guid() As String
      Get
        Return _guid
      End Get
      Set(ByVal value As String)
        __isset.guid = True
        Me._guid = value
      End Set
    End Property

    ''' <summary>
    ''' Takes two string fields.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.String Then
              Guid = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps both strings.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getSearch_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes fields 1 and 2 when present.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getSearch_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Guid)
        oprot.WriteFieldEnd()
      End If
      ' The stop marker ends the request.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getSearch: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getSearch_result
    Implements TBase

    ''' <summary>
    ''' Flags for the saved-search result and three errors.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' SavedSearch result, carried under ID 0.
    ''' </summary>
    Private _success As Evernote.EDAM.Type.SavedSearch

    Public Property Success() As Evernote.EDAM.Type.SavedSearch
      Get
        Return _success
      End Get
      Set(ByVal value As Evernote.EDAM.Type.SavedSearch)
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _userException As EDAMUserException

    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    Private _notFoundException As EDAMNotFoundException

    Public Property NotFoundException() As EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(ByVal value As EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property

    ''' <summary>
    ''' Decodes four struct slots.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 0
            If field.Type = TType.Struct Then
              ' A new SavedSearch is assigned, then filled.
              Success = New Evernote.EDAM.Type.SavedSearch()
              Success.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps all four slots.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getSearch_result(")
      sb.Append("Success: ")
      sb.Append(If(Success Is Nothing, "<null>", Success.ToString()))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes at most one slot.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getSearch_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Success takes priority over any flagged error.
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.Struct
          field.ID = 0
          oprot.WriteFieldBegin(field)
          Success.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.notFoundException Then
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' The stop marker ends the reply.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getSharedNotebookByAuth: AuthenticationToken.
  ''' </summary>
  <Serializable()> _
  Public Class getSharedNotebookByAuth_args
    Implements TBase

    ''' <summary>
    ''' A single flag, for the lone token argument.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
    End Structure

    ''' <summary>
    ''' Starts False, so an untouched request carries only the stop marker.
    ''' </summary>
    Public __isset As Isset

    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    ''' <summary>
    ''' Takes only field 1, as a string. Everything else is skipped.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          ' The token must use the string wire type.
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps the token.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getSharedNotebookByAuth_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes field 1 if it is present.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getSharedNotebookByAuth_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Requires both the flag and a value.
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' The stop marker ends the request.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getSharedNotebookByAuth: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getSharedNotebookByAuth_result
    Implements TBase

    ''' <summary>
    ''' Flags for the SharedNotebook result and three errors. Here the not-found slot is declared
    ''' before the system-error slot.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      ''' <summary>
      ''' The not-found flag is checked third by Write.
      ''' </summary>
      Public notFoundException As Boolean
      ''' <summary>
      ''' The system-error flag is checked last.
      ''' </summary>
      Public systemException As Boolean
    End Structure

    Public __isset As Isset

    Private _success As Evernote.EDAM.Type.SharedNotebook

    Public Property Success() As Evernote.EDAM.Type.SharedNotebook
      Get
        Return _success
      End Get
      Set(ByVal value As Evernote.EDAM.Type.SharedNotebook)
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _userException As EDAMUserException

    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    ''' <summary>
    ''' Not-found error, tied to ID 2 in this reply.
    ''' </summary>
    Private _notFoundException As EDAMNotFoundException

    Public Property NotFoundException() As EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(ByVal value As EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    ''' <summary>
    ''' Here ID 2 is the not-found error and ID 3 is the system error, the reverse of the other
    ''' replies in this file.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 0
            If field.Type = TType.Struct Then
              Success = New Evernote.EDAM.Type.SharedNotebook()
              Success.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 2 decodes a not-found error.
          Case 2
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 3 decodes a system error.
          Case 3
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps the four slots in declaration order.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getSharedNotebookByAuth_result(")
      sb.Append("Success: ")
      sb.Append(If(Success Is Nothing, "<null>", Success.ToString()))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      ' The not-found entry is printed third, before the system error.
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the first flagged slot in the order success, user error, not found, system error.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getSharedNotebookByAuth_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.Struct
          field.ID = 0
          oprot.WriteFieldBegin(field)
          Success.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.notFoundException Then
        ' The not-found error is sent as ID 2, matching Read.
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        ' The system error is sent as ID 3.
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' The stop marker ends the reply.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getSyncChunk: AuthenticationToken, AfterUSN, MaxEntries, FullSyncOnly.
  ''' </summary>
  <Serializable()> _
  Public Class getSyncChunk_args
    Implements TBase

    ''' <summary>
    ''' Four flags: a token, two integers and a boolean.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public afterUSN As Boolean
      Public maxEntries As Boolean
      Public fullSyncOnly As Boolean
    End Structure

    Public __isset As Isset

    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    ''' <summary>
    ''' Integer argument, field 2.
    ''' </summary>
    Private _afterUSN As Integer

    Public Property AfterUSN() As Integer
      Get
        Return _afterUSN
      End Get
      Set(ByVal value As Integer)
        __isset.afterUSN = True
        Me._afterUSN = value
      End Set
    End Property

    ''' <summary>
    ''' Integer argument, field 3.
    ''' </summary>
    Private _maxEntries As Integer

    Public Property MaxEntries() As Integer
      Get
        Return _maxEntries
      End Get
      Set(ByVal value As Integer)
        __isset.maxEntries = True
        Me._maxEntries = value
      End Set
    End Property

    ''' <summary>
    ''' Boolean argument, field 4.
    ''' </summary>
    Private _fullSyncOnly As Boolean

    Public Property FullSyncOnly() As Boolean
      Get
        Return _fullSyncOnly
      End Get
      Set(ByVal value As Boolean)
        __isset.fullSyncOnly = True
        Me._fullSyncOnly = value
      End Set
    End Property

    ''' <summary>
    ''' Takes a string at ID 1, 32-bit integers at IDs 2 and 3, and a boolean at ID 4.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 2 must be a 32-bit integer.
          Case 2
            If field.Type = TType.I32 Then
              AfterUSN = iprot.ReadI32()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 3 must be a 32-bit integer.
          Case 3
            If field.Type = TType.I32 Then
              MaxEntries = iprot.ReadI32()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 4 must be a boolean.
          Case 4
            If field.Type = TType.Bool Then
              FullSyncOnly = iprot.ReadBool()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps all four arguments.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getSyncChunk_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",AfterUSN: ")
      ' Printed as a number, including 0 when never assigned.
      sb.Append(AfterUSN)
      sb.Append(",MaxEntries: ")
      sb.Append(MaxEntries)
      sb.Append(",FullSyncOnly: ")
      sb.Append(FullSyncOnly)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes fields in order, 1 to 4.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getSyncChunk_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' Flag-only test. Example: AfterUSN = 0 assigned sends field 2 with 0; if it was never
      ' assigned, no field 2 is sent.
      If __isset.afterUSN Then
        field.Name = "afterUSN"
        field.Type = TType.I32
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(AfterUSN)
        oprot.WriteFieldEnd()
      End If
      ' Flag-only test for field 3.
      If __isset.maxEntries Then
        field.Name = "maxEntries"
        field.Type = TType.I32
        field.ID = 3
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(MaxEntries)
        oprot.WriteFieldEnd()
      End If
      ' Flag-only test for field 4.
      If __isset.fullSyncOnly Then
        field.Name = "fullSyncOnly"
        field.Type = TType.Bool
        field.ID = 4
        oprot.WriteFieldBegin(field)
        oprot.WriteBool(FullSyncOnly)
        oprot.WriteFieldEnd()
      End If
      ' The stop marker ends the request.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getSyncChunk: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getSyncChunk_result
    Implements TBase

    ''' <summary>
    ''' Flags for the chunk result and two errors.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' SyncChunk result, carried under ID 0.
    ''' </summary>
    Private _success As SyncChunk

    Public Property Success() As SyncChunk
      Get
        Return _success
      End Get
      Set(ByVal value As SyncChunk)
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _userException As EDAMUserException

    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    ''' <summary>
    ''' Decodes IDs 0 to 2. Any other ID is skipped.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          ' The success slot is a SyncChunk struct.
          Case 0
            If field.Type = TType.Struct Then
              Success = New SyncChunk()
              Success.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps the three slots.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getSyncChunk_result(")
      sb.Append("Success: ")
      sb.Append(If(Success Is Nothing, "<null>", Success.ToString()))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes at most one slot.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getSyncChunk_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Success is checked before the two errors.
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.Struct
          field.ID = 0
          oprot.WriteFieldBegin(field)
          Success.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' The stop marker ends the reply.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getSyncState: AuthenticationToken.
  ''' </summary>
  <Serializable()> _
  Public Class getSyncState_args
    Implements TBase

    ''' <summary>
    ''' A single flag, for the token.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
    End Structure

    ''' <summary>
    ''' Starts False.
    ''' </summary>
    Public __isset As Isset

    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    ''' <summary>
    ''' Takes only field 1, as a string.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          ' The token must be string-typed.
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps the token.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getSyncState_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes field 1 if it is present.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getSyncState_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Requires both the flag and a value.
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' The stop marker ends the request.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getSyncState: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getSyncState_result
    Implements TBase

    ''' <summary>
    ''' Flags for the SyncState result and two errors.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' SyncState result, carried under ID 0.
    ''' </summary>
    Private _success As SyncState

    Public Property Success() As SyncState
      Get
        Return _success
      End Get
      Set(ByVal value As SyncState)
        __isset.success = True
        Me._success = value
      End Set
    End Property

    Private _userException As EDAMUserException

    Public Property UserException() As EDAMUserException
      Get
        Return _userException
      End Get
      Set(ByVal value As EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property

    Private _systemException As EDAMSystemException

    Public Property SystemException() As EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(ByVal value As EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property

    ''' <summary>
    ''' Decodes IDs 0 to 2.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          ' The success slot is a SyncState struct.
          Case 0
            If field.Type = TType.Struct Then
              Success = New SyncState()
              Success.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Dumps the three slots.
    ''' </summary>
    Public Overrides Function ToString() As String
      ' Starts with the class name, as the other dumps in this file do.
      Dim sb As StringBuilder = New StringBuilder("getSyncState_result(")
      sb.Append("Success: ")
      sb.Append(If(Success Is Nothing, "<null>", Success.ToString()))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes at most one slot.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getSyncState_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Success is checked before the two errors.
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.Struct
          field.ID = 0
          oprot.WriteFieldBegin(field)
          Success.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' The stop marker ends the reply.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

End Class
