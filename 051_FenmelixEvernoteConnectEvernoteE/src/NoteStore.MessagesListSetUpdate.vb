' The request and reply records of the note store's calls that the files beside this one lack, written
' as those records are: a flag per field, Read and Write by field ID, the reply's result or one error.
Partial Public Class NoteStore

  ''' <summary>
  ''' Request record of getSyncStateWithMetrics: AuthenticationToken, ClientMetrics.
  ''' </summary>
  <Serializable()> _
  Public Class getSyncStateWithMetrics_args
    Implements TBase

    ''' <summary>
    ''' Presence flags, one per field, in the order of field IDs 1 and 2. Because this is a
    ''' Structure held by value, each record has its own independent set of flags. All flags are
    ''' False until a setter or Read runs.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public clientMetrics As Boolean
    End Structure

    ''' <summary>
    ''' This field is public and writable, so a caller can clear or raise a flag without touching
    ''' the value. Write consults these flags, so clearing authenticationToken here keeps the token
    ''' off the wire even while the property still holds it.
    ''' </summary>
    Public __isset As Isset

    ''' <summary>
    ''' Backing store for field 1. It stays Nothing until the AuthenticationToken setter or Read
    ''' assigns it.
    ''' </summary>
    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        ' The flag is raised before the value is stored, and it is raised even when the value is
        ' Nothing. Write therefore also tests for Nothing, so a Nothing token with a True flag is
        ' still left out.
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    ''' <summary>
    ''' Backing store for field 2. Read replaces it with a fresh ClientUsageMetrics instead of
    ''' filling the object already held.
    ''' </summary>
    Private _clientMetrics As ClientUsageMetrics

    Public Property ClientMetrics() As ClientUsageMetrics
      Get
        Return _clientMetrics
      End Get
      Set(ByVal value As ClientUsageMetrics)
        __isset.clientMetrics = True
        Me._clientMetrics = value
      End Set
    End Property

    ''' <summary>
    ''' Consumes one struct from iprot, field by field, until the Stop marker. Fields are matched by
    ''' ID and wire type. Anything unexpected is skipped, so the stream stays aligned for whatever
    ''' follows this struct.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      ' The loop has no count because a struct on the wire carries no field total. The only exit
      ' is the Stop marker.
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        ' Matching is on the numeric ID alone. Any field name the protocol reports plays no part.
        Select Case field.ID
          Case 1
            ' A field 1 whose wire type is not String is skipped, not converted. For example, an
            ' I32 under ID 1 leaves AuthenticationToken and its flag exactly as they were before
            ' Read.
            If field.Type = TType.String Then
              ' Assigning through the property raises the presence flag as a side effect of
              ' reading.
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              ' The new object is assigned first, which raises the flag. It then fills itself from
              ' the same stream, consuming exactly its own nested struct including that struct's
              ' Stop marker.
              ClientMetrics = New ClientUsageMetrics()
              ClientMetrics.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' IDs this record does not know, such as a field 3, are read past with Skip. A peer that
          ' sends extra fields can therefore still be decoded.
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        ' Every branch of the Select, Skip included, leaves the stream at the end of the field's
        ' value. So ReadFieldEnd runs exactly once per field.
        iprot.ReadFieldEnd()
      End While
      ' Read never resets fields already set on this instance. A field absent from this stream
      ' keeps whatever value and flag an earlier assignment gave it.
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Builds a one-line dump such as getSyncStateWithMetrics_args(AuthenticationToken:
    ''' ...,ClientMetrics: ...). It reads the values only, never the presence flags.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getSyncStateWithMetrics_args(")
      sb.Append("AuthenticationToken: ")
      ' StringBuilder.Append with a Nothing string appends nothing, so an unset token shows as an
      ' empty slot after its label.
      sb.Append(AuthenticationToken)
      sb.Append(",ClientMetrics: ")
      ' The nested record needs an explicit guard because calling ToString on Nothing would throw.
      ' An empty slot prints as <null>.
      sb.Append(If(ClientMetrics Is Nothing, "<null>", ClientMetrics.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Emits the record as a struct. Each field is written only when its flag is True and its value
    ''' is not Nothing, and then the Stop marker closes the struct. The order of the blocks yields
    ''' ascending field IDs 1, 2.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getSyncStateWithMetrics_args")
      oprot.WriteStructBegin(struc)
      ' One TField instance is reused for every field. Each block must therefore set Name, Type
      ' and ID before WriteFieldBegin, or it would carry the previous field's header.
      Dim field As TField = New TField()
      ' Both conditions are needed. The flag alone would pass a Nothing value to WriteString, and
      ' the value alone would ignore a caller who cleared the flag.
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' Example: after ClientMetrics = Nothing the flag is True but the value is Nothing. This
      ' block is skipped, and only field 1, if present, precedes the Stop marker.
      If ClientMetrics IsNot Nothing AndAlso __isset.clientMetrics Then
        field.Name = "clientMetrics"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        ' The nested record writes its own struct begin, fields, Stop and struct end inside this
        ' field's begin/end pair.
        ClientMetrics.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      ' The Stop marker is what ends a reader's While loop. Without it, the reader would take the
      ' next bytes as another field header.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getSyncStateWithMetrics: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getSyncStateWithMetrics_result
    Implements TBase

    ''' <summary>
    ''' Flags for the reply's three slots in ID order: the result at ID 0 and the two error records
    ''' at IDs 1 and 2.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
    End Structure

    ''' <summary>
    ''' Write tests these flags in the order success, userException, systemException, and the first
    ''' True one decides what is sent.
    ''' </summary>
    Public __isset As Isset

    ''' <summary>
    ''' Holds the reply value for field ID 0. It stays Nothing until a setter or Read gives it one.
    ''' </summary>
    Private _success As SyncState

    Public Property Success() As SyncState
      Get
        Return _success
      End Get
      Set(ByVal value As SyncState)
        ' Setting a slot raises only its own flag and never clears the others. More than one flag
        ' can therefore be True, and Write then sends only the first in its order.
        __isset.success = True
        Me._success = value
      End Set
    End Property

    ''' <summary>
    ''' The error record sent as field 1. This class only holds it as data and never throws it.
    ''' </summary>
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
    ''' Decodes a reply struct. The loop accepts any number of fields, so if several known IDs
    ''' arrive, each one it recognizes is set.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          ' ID 0 is the result slot. If it arrives with any wire type other than Struct, it is
          ' skipped and Success keeps its previous value.
          Case 0
            If field.Type = TType.Struct Then
              Success = New SyncState()
              Success.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' IDs 1 and 2 both expect a struct. Each builds a fresh exception object that reads its
          ' own nested fields.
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
          ' Unknown IDs are skipped. After the loop, any known slot can still be Nothing with its
          ' flag False.
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' A one-line dump of all three slots, each printed as &lt;null&gt; when empty, whichever flag
    ''' is set.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getSyncStateWithMetrics_result(")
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
    ''' Writes at most one field. The ElseIf chain stops at the first True flag, and if that slot
    ''' holds Nothing, no field is written at all, only the Stop marker.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getSyncStateWithMetrics_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Example: with both success and userException flagged and Success set, only field 0 is
      ' written. With Success Nothing, the chain still stops here and the user error is not sent.
      If __isset.success Then
        If Success IsNot Nothing Then
          ' The name is capitalised, unlike the request records. This record's own Read matches on
          ' ID 0 and type Struct, not on the name.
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
      ' A reply with no flagged slot, or whose first flagged slot holds Nothing, comes out as a
      ' struct holding just this Stop marker.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getTag: AuthenticationToken, Guid.
  ''' </summary>
  <Serializable()> _
  Public Class getTag_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token at ID 1 and the guid at ID 2. Both start False on a new record.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
    End Structure

    ''' <summary>
    ''' Raised by Read and by the setters, and checked by Write. A caller can withhold a field by
    ''' setting its flag back to False.
    ''' </summary>
    Public __isset As Isset

    ''' <summary>
    ''' The value of field 1, sent only under the String wire type.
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
    ''' The value of field 2, also a String. Read accepts it only under wire type String.
    ''' </summary>
    Private _guid As String

    Public Property Guid() As String
      Get
        Return _guid
      End Get
      Set(ByVal value As String)
        ' The flag is set first and the value second. Assigning Nothing still leaves the flag
        ' True, and Write's Nothing check then leaves the field out.
        __isset.guid = True
        Me._guid = value
      End Set
    End Property

    ''' <summary>
    ''' Uses the same field loop as the other request records. IDs 1 and 2 with String type are
    ''' kept, and everything else is skipped until Stop.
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
            ' A wrong wire type under ID 1 is skipped rather than read, which keeps the stream
            ' aligned. The token keeps its prior value.
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.String Then
              ' Assigning through Guid raises the guid flag, so a record read from a stream writes
              ' back the same fields.
              Guid = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' IDs other than 1 and 2 are discarded by Skip, and their content is kept nowhere.
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Prints both strings after their labels. An unset string leaves an empty slot, because
    ''' appending Nothing adds nothing.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getTag_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes field 1 and then field 2, each when flagged and not Nothing, and then Stop. With
    ''' neither set, the struct holds only the Stop marker.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getTag_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Guards against both a cleared flag and a Nothing value, so WriteString never receives
      ' Nothing.
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' Example: a Guid assigned "" is flagged and not Nothing, so an empty-string field 2 is
      ' written. Only Nothing omits it.
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Guid)
        oprot.WriteFieldEnd()
      End If
      ' Closes the field list. The reader's loop relies on this marker to stop.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getTag: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getTag_result
    Implements TBase

    ''' <summary>
    ''' Four flags in ID order: the result at 0, then errors at 1, 2 and 3. Here the not-found error
    ''' is ID 3, after the system error at ID 2.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    ''' <summary>
    ''' Write tests these flags in the order success, user, system, not-found. Only the first True
    ''' flag is considered.
    ''' </summary>
    Public __isset As Isset

    ''' <summary>
    ''' The result slot, holding one tag record. It is decoded from field 0 only when that field is
    ''' a struct.
    ''' </summary>
    Private _success As Evernote.EDAM.Type.Tag

    Public Property Success() As Evernote.EDAM.Type.Tag
      Get
        Return _success
      End Get
      Set(ByVal value As Evernote.EDAM.Type.Tag)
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
    ''' The fourth slot, ID 3. getSyncStateWithMetrics_result has no such slot.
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
    ''' Decodes up to four known slots by ID. Each slot gets a fresh object that reads its own
    ''' nested fields.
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
              Success = New Evernote.EDAM.Type.Tag()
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
          ' ID 3 is the not-found error here. In the listLinkedNotebooks and listSharedNotebooks
          ' replies, that error uses ID 2, so IDs cannot be copied between these records.
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' Any ID above 3 is skipped and leaves no trace in the record.
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Prints all four slots in declaration order, each as &lt;null&gt; when empty.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getTag_result(")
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
    ''' Writes at most one of the four slots. The chain stops at the first True flag, even when that
    ''' slot's value is Nothing.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getTag_result")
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
      ' Always written, so even an empty reply is a complete struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of listLinkedNotebooks: AuthenticationToken.
  ''' </summary>
  <Serializable()> _
  Public Class listLinkedNotebooks_args
    Implements TBase

    ''' <summary>
    ''' A single flag for the only field, the token at ID 1.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
    End Structure

    ''' <summary>
    ''' Write reads this flag. Read and the setter are the only code here that raise it.
    ''' </summary>
    Public __isset As Isset

    ''' <summary>
    ''' The only request field. It is Nothing until assigned.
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
    ''' Keeps only a String field 1. Every other field, whatever its ID or type, is skipped until
    ''' Stop.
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
            ' A non-String field 1 is skipped, leaving the token and its flag unchanged.
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' Unknown IDs are skipped, so extra fields from another peer do not break decoding.
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' A dump of the one field. An unset token prints as nothing after its label.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("listLinkedNotebooks_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes field 1 when it is flagged and not Nothing, then Stop. Otherwise the struct is empty
    ''' apart from Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("listLinkedNotebooks_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Without the Nothing check, a flagged Nothing token would reach WriteString.
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' The Stop marker on its own forms a valid empty struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of listLinkedNotebooks: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class listLinkedNotebooks_result
    Implements TBase

    ''' <summary>
    ''' Flags in ID order 0 to 3. In this reply not-found is ID 2 and the system error is ID 3, the
    ''' reverse of getTag_result.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public notFoundException As Boolean
      Public systemException As Boolean
    End Structure

    ''' <summary>
    ''' Write walks these flags in declaration order and sends only the first True slot.
    ''' </summary>
    Public __isset As Isset

    ''' <summary>
    ''' The result is a list, not a single record. Read allocates a new List each time field 0 is
    ''' read.
    ''' </summary>
    Private _success As List(Of Evernote.EDAM.Type.LinkedNotebook)

    Public Property Success() As List(Of Evernote.EDAM.Type.LinkedNotebook)
      Get
        Return _success
      End Get
      Set(ByVal value As List(Of Evernote.EDAM.Type.LinkedNotebook))
        ' Assigning Nothing also raises the flag. Write then sees the flag, but its Nothing check
        ' means nothing is written for this slot.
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
    ''' Decodes the reply. Field 0 must have List type, and its elements are read one struct at a
    ''' time.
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
            ' A field 0 that is not a List is skipped whole, and Success stays as it was.
            If field.Type = TType.List Then
              ' The List is created before the header is read. Even a zero-length list therefore
              ' leaves Success as an empty List with its flag True.
              Success = New List(Of Evernote.EDAM.Type.LinkedNotebook)()
              ' The list header supplies the element count. This code does not check the element
              ' type the header declares; each element is read as a linked-notebook struct.
              Dim _list67 As TList = iprot.ReadListBegin()
              ' Runs Count times, from 0 to Count - 1. For example, Count 3 reads three structs,
              ' and Count 0 runs zero times.
              For _i67 As Integer = 0 To _list67.Count - 1
                Dim _elem67 As Evernote.EDAM.Type.LinkedNotebook = Nothing
                ' A new object for each element, so no two list entries share state.
                _elem67 = New Evernote.EDAM.Type.LinkedNotebook()
                ' Each element consumes its own struct, including its Stop marker, which leaves
                ' the stream at the next element.
                _elem67.Read(iprot)
                Success.Add(_elem67)
              Next
              ' Closes the list framing opened by ReadListBegin before the field ends.
              iprot.ReadListEnd()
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
          ' ID 2 is the not-found error in this reply.
          Case 2
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 3 is the system error in this reply.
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
    ''' The list goes through Append(Object), which calls List.ToString. That shows the list's type
    ''' name, not its elements, and Nothing prints as nothing.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("listLinkedNotebooks_result(")
      sb.Append("Success: ")
      sb.Append(CType(Success, Object))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes one slot, either the list under ID 0 or the first flagged error, and then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("listLinkedNotebooks_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.List
          field.ID = 0
          oprot.WriteFieldBegin(field)
          ' The list header declares element type Struct and the current Count. The loop below
          ' must write exactly that many elements.
          oprot.WriteListBegin(New TList(TType.Struct, Success.Count))
          ' Writes each element as a nested struct, in list order. Each element must be
          ' non-Nothing, because Write is called on it directly. Changing the list during the loop
          ' makes For Each throw.
          For Each _iter68 As Evernote.EDAM.Type.LinkedNotebook In Success
            _iter68.Write(oprot)
          Next
          oprot.WriteListEnd()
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
        ' ID 2 again, matching this record's Read.
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' Always closes with Stop, even when no slot was written.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of listNotebooks: AuthenticationToken.
  ''' </summary>
  <Serializable()> _
  Public Class listNotebooks_args
    Implements TBase

    ''' <summary>
    ''' One flag, for the token at ID 1.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
    End Structure

    ''' <summary>
    ''' Checked by Write, and raised by the setter and by Read.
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
    ''' Keeps field 1 when it is a String and skips everything else up to Stop.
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
            ' The type is checked first. The same ID under another wire type is skipped, not
            ' coerced.
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' Unknown IDs are read past and dropped.
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Prints the token after its label, or an empty slot when unset.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("listNotebooks_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes field 1 when both conditions hold, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("listNotebooks_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' A cleared flag omits the token even when a value is present.
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' Marks the end of the struct for the reader's loop.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of listNotebooks: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class listNotebooks_result
    Implements TBase

    ''' <summary>
    ''' Three flags: the result at 0, the user error at 1 and the system error at 2. This reply has
    ''' no not-found slot.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
    End Structure

    ''' <summary>
    ''' The first True flag, in the order shown, decides what Write sends.
    ''' </summary>
    Public __isset As Isset

    ''' <summary>
    ''' The result list of notebook records. Each read of field 0 replaces it wholesale.
    ''' </summary>
    Private _success As List(Of Evernote.EDAM.Type.Notebook)

    Public Property Success() As List(Of Evernote.EDAM.Type.Notebook)
      Get
        Return _success
      End Get
      Set(ByVal value As List(Of Evernote.EDAM.Type.Notebook))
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
    ''' Decodes the reply. Field 0 is a list of structs, and IDs 1 and 2 are error structs.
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
            ' Only a List-typed field 0 is decoded. Any other type is skipped.
            If field.Type = TType.List Then
              ' Allocated before the header, so an empty list on the wire yields an empty List,
              ' not Nothing.
              Success = New List(Of Evernote.EDAM.Type.Notebook)()
              Dim _list69 As TList = iprot.ReadListBegin()
              ' The count comes from the list header. For example, Count 2 reads exactly two
              ' notebook structs.
              For _i69 As Integer = 0 To _list69.Count - 1
                Dim _elem69 As Evernote.EDAM.Type.Notebook = Nothing
                _elem69 = New Evernote.EDAM.Type.Notebook()
                _elem69.Read(iprot)
                ' Elements are appended in wire order, so the list keeps the sender's order.
                Success.Add(_elem69)
              Next
              ' Closes the list framing, matching ReadListBegin.
              iprot.ReadListEnd()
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
          ' IDs 3 and above are skipped, because this reply has no slot for them.
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' The list prints as its type name through Append(Object). The error slots print in full or as
    ''' &lt;null&gt;.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("listNotebooks_result(")
      sb.Append("Success: ")
      sb.Append(CType(Success, Object))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Sends one slot or none, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("listNotebooks_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.List
          field.ID = 0
          oprot.WriteFieldBegin(field)
          ' The element count is taken from Success.Count at this moment, and the loop below
          ' writes exactly that many.
          oprot.WriteListBegin(New TList(TType.Struct, Success.Count))
          For Each _iter70 As Evernote.EDAM.Type.Notebook In Success
            ' Write is called on each element with no Nothing check, so every element must be set.
            _iter70.Write(oprot)
          Next
          oprot.WriteListEnd()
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
      ' Stop ends the struct whether or not a slot was written.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of listNoteVersions: AuthenticationToken, NoteGuid.
  ''' </summary>
  <Serializable()> _
  Public Class listNoteVersions_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token at ID 1 and the note guid at ID 2.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public noteGuid As Boolean
    End Structure

    ''' <summary>
    ''' Write consults these flags before each field.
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
    ''' The value of field 2, a String.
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
    ''' Reads IDs 1 and 2 when they are Strings and skips all other fields.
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
            ' A non-String ID 2 is skipped, and NoteGuid keeps its previous value.
            If field.Type = TType.String Then
              NoteGuid = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' Unknown IDs are dropped with Skip.
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Prints both strings after their labels.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("listNoteVersions_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",NoteGuid: ")
      sb.Append(NoteGuid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes field 1 and then field 2, each when flagged and not Nothing, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("listNoteVersions_args")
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
      ' Example: if NoteGuid is set and __isset.noteGuid is then cleared, field 2 is omitted,
      ' though the value stays on the object.
      If NoteGuid IsNot Nothing AndAlso __isset.noteGuid Then
        field.Name = "noteGuid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(NoteGuid)
        oprot.WriteFieldEnd()
      End If
      ' Ends the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of listNoteVersions: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class listNoteVersions_result
    Implements TBase

    ''' <summary>
    ''' Flags in ID order 0 to 3. Here the system error is ID 2 and not-found is ID 3.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    ''' <summary>
    ''' Write's chain follows this declaration order.
    ''' </summary>
    Public __isset As Isset

    ''' <summary>
    ''' A list of version ids, each element itself a struct.
    ''' </summary>
    Private _success As List(Of NoteVersionId)

    Public Property Success() As List(Of NoteVersionId)
      Get
        Return _success
      End Get
      Set(ByVal value As List(Of NoteVersionId))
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
    ''' Reads the result list and three error slots, matched by ID.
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
            If field.Type = TType.List Then
              ' A new List is made before the header, so zero elements still gives an empty List
              ' with its flag True.
              Success = New List(Of NoteVersionId)()
              Dim _list71 As TList = iprot.ReadListBegin()
              ' The loop count comes from the header. For example, Count 5 reads five structs.
              For _i71 As Integer = 0 To _list71.Count - 1
                Dim _elem71 As NoteVersionId = Nothing
                ' A fresh element for each iteration, filled from the stream on the next line.
                _elem71 = New NoteVersionId()
                _elem71.Read(iprot)
                Success.Add(_elem71)
              Next
              ' Matches ReadListBegin.
              iprot.ReadListEnd()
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
          ' ID 3 is not-found here, as in getTag_result.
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
    ''' The list prints as its type name. The three errors print in full or as &lt;null&gt;.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("listNoteVersions_result(")
      sb.Append("Success: ")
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
    ''' Writes at most one slot, chosen by the first True flag.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("listNoteVersions_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.List
          field.ID = 0
          oprot.WriteFieldBegin(field)
          ' The header declares Struct elements and the present Count.
          oprot.WriteListBegin(New TList(TType.Struct, Success.Count))
          For Each _iter72 As NoteVersionId In Success
            ' Calls Write on each element without a Nothing check.
            _iter72.Write(oprot)
          Next
          oprot.WriteListEnd()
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
      ' Closes the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of listSearches: AuthenticationToken.
  ''' </summary>
  <Serializable()> _
  Public Class listSearches_args
    Implements TBase

    ''' <summary>
    ''' One flag, for the token at ID 1.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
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
    ''' Reads a single field: a String field 1 is kept and everything else is skipped.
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
            ' A mismatched type is skipped, and the token is unchanged.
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
    ''' Prints the token, or nothing when it is unset.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("listSearches_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the token when it is flagged and not Nothing, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("listSearches_args")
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
      ' The Stop marker closes the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of listSearches: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class listSearches_result
    Implements TBase

    ''' <summary>
    ''' Three flags: result 0, user error 1, system error 2. This reply has no not-found slot.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' A list of saved-search records, replaced on each read of field 0.
    ''' </summary>
    Private _success As List(Of Evernote.EDAM.Type.SavedSearch)

    Public Property Success() As List(Of Evernote.EDAM.Type.SavedSearch)
      Get
        Return _success
      End Get
      Set(ByVal value As List(Of Evernote.EDAM.Type.SavedSearch))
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
    ''' Decodes the list at ID 0 and the errors at IDs 1 and 2.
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
            ' A field 0 that is not a List is skipped.
            If field.Type = TType.List Then
              ' An empty list on the wire still yields a List and a True flag.
              Success = New List(Of Evernote.EDAM.Type.SavedSearch)()
              Dim _list73 As TList = iprot.ReadListBegin()
              ' Reads Count structs, one per element.
              For _i73 As Integer = 0 To _list73.Count - 1
                Dim _elem73 As Evernote.EDAM.Type.SavedSearch = Nothing
                _elem73 = New Evernote.EDAM.Type.SavedSearch()
                _elem73.Read(iprot)
                Success.Add(_elem73)
              Next
              iprot.ReadListEnd()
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
          ' IDs 3 and above are skipped.
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' The list prints as its type name, not its entries.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("listSearches_result(")
      sb.Append("Success: ")
      sb.Append(CType(Success, Object))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes one slot, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("listSearches_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.List
          field.ID = 0
          oprot.WriteFieldBegin(field)
          ' The element count is captured here, and the loop must match it.
          oprot.WriteListBegin(New TList(TType.Struct, Success.Count))
          For Each _iter74 As Evernote.EDAM.Type.SavedSearch In Success
            _iter74.Write(oprot)
          Next
          oprot.WriteListEnd()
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
      ' Ends the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of listSharedNotebooks: AuthenticationToken.
  ''' </summary>
  <Serializable()> _
  Public Class listSharedNotebooks_args
    Implements TBase

    ''' <summary>
    ''' One flag, for the token at ID 1.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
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
    ''' Keeps a String field 1 and skips everything else until Stop.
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
            ' Only the String type is accepted for ID 1.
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
    ''' Prints the token after its label.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("listSharedNotebooks_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the token when it is flagged and not Nothing, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("listSharedNotebooks_args")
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
      ' Closes the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of listSharedNotebooks: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class listSharedNotebooks_result
    Implements TBase

    ''' <summary>
    ''' Flags in ID order 0 to 3, with not-found at 2 and the system error at 3, as in
    ''' listLinkedNotebooks_result.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public notFoundException As Boolean
      Public systemException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' A list of shared-notebook records.
    ''' </summary>
    Private _success As List(Of Evernote.EDAM.Type.SharedNotebook)

    Public Property Success() As List(Of Evernote.EDAM.Type.SharedNotebook)
      Get
        Return _success
      End Get
      Set(ByVal value As List(Of Evernote.EDAM.Type.SharedNotebook))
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
    ''' Decodes the result list and three errors by ID.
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
            If field.Type = TType.List Then
              ' Allocated before the header, so an empty wire list gives an empty List.
              Success = New List(Of Evernote.EDAM.Type.SharedNotebook)()
              Dim _list75 As TList = iprot.ReadListBegin()
              ' Reads as many structs as the header's Count.
              For _i75 As Integer = 0 To _list75.Count - 1
                Dim _elem75 As Evernote.EDAM.Type.SharedNotebook = Nothing
                _elem75 = New Evernote.EDAM.Type.SharedNotebook()
                _elem75.Read(iprot)
                Success.Add(_elem75)
              Next
              iprot.ReadListEnd()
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
          ' ID 2 is the not-found error in this reply.
          Case 2
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 3 is the system error in this reply.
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
    ''' The list prints as its type name, and the errors print in full or as &lt;null&gt;.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("listSharedNotebooks_result(")
      sb.Append("Success: ")
      sb.Append(CType(Success, Object))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes at most one slot, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("listSharedNotebooks_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.List
          field.ID = 0
          oprot.WriteFieldBegin(field)
          ' The header's count must match the number of elements written below.
          oprot.WriteListBegin(New TList(TType.Struct, Success.Count))
          For Each _iter76 As Evernote.EDAM.Type.SharedNotebook In Success
            _iter76.Write(oprot)
          Next
          oprot.WriteListEnd()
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
        ' ID 2, matching this record's Read.
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' Always ends with Stop.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of listTags: AuthenticationToken.
  ''' </summary>
  <Serializable()> _
  Public Class listTags_args
    Implements TBase

    ''' <summary>
    ''' One flag, for the token at ID 1.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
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
    ''' Keeps a String field 1 and skips the rest.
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
            ' A non-String ID 1 is skipped, and the token keeps its value.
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
    ''' Prints the token.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("listTags_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the token under both conditions, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("listTags_args")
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
      ' Closes the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of listTags: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class listTags_result
    Implements TBase

    ''' <summary>
    ''' Three flags: result 0, user error 1, system error 2.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' A list of tag records, replaced on each read of field 0.
    ''' </summary>
    Private _success As List(Of Evernote.EDAM.Type.Tag)

    Public Property Success() As List(Of Evernote.EDAM.Type.Tag)
      Get
        Return _success
      End Get
      Set(ByVal value As List(Of Evernote.EDAM.Type.Tag))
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
    ''' Decodes the list at ID 0 and the errors at IDs 1 and 2.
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
            If field.Type = TType.List Then
              ' A new List before the header, so a zero-count list still sets the flag.
              Success = New List(Of Evernote.EDAM.Type.Tag)()
              Dim _list77 As TList = iprot.ReadListBegin()
              ' Reads Count tag structs in wire order.
              For _i77 As Integer = 0 To _list77.Count - 1
                Dim _elem77 As Evernote.EDAM.Type.Tag = Nothing
                _elem77 = New Evernote.EDAM.Type.Tag()
                _elem77.Read(iprot)
                Success.Add(_elem77)
              Next
              iprot.ReadListEnd()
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
          ' IDs 3 and above are skipped.
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' The list prints as its type name.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("listTags_result(")
      sb.Append("Success: ")
      sb.Append(CType(Success, Object))
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Sends one slot or none, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("listTags_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.List
          field.ID = 0
          oprot.WriteFieldBegin(field)
          ' The header's count comes from Success.Count.
          oprot.WriteListBegin(New TList(TType.Struct, Success.Count))
          For Each _iter78 As Evernote.EDAM.Type.Tag In Success
            _iter78.Write(oprot)
          Next
          oprot.WriteListEnd()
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
      ' Ends the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of listTagsByNotebook: AuthenticationToken, NotebookGuid.
  ''' </summary>
  <Serializable()> _
  Public Class listTagsByNotebook_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token at ID 1 and the notebook guid at ID 2.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public notebookGuid As Boolean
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
    ''' The value of field 2, a String.
    ''' </summary>
    Private _notebookGuid As String

    Public Property NotebookGuid() As String
      Get
        Return _notebookGuid
      End Get
      Set(ByVal value As String)
        __isset.notebookGuid = True
        Me._notebookGuid = value
      End Set
    End Property

    ''' <summary>
    ''' Reads IDs 1 and 2 when they are Strings and skips the rest.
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
            ' A non-String ID 2 is skipped, and NotebookGuid keeps its value.
            If field.Type = TType.String Then
              NotebookGuid = iprot.ReadString()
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
    ''' Prints both strings after their labels.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("listTagsByNotebook_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",NotebookGuid: ")
      sb.Append(NotebookGuid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes field 1 and then field 2, each flagged and not Nothing, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("listTagsByNotebook_args")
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
      ' A cleared flag or a Nothing guid leaves field 2 out.
      If NotebookGuid IsNot Nothing AndAlso __isset.notebookGuid Then
        field.Name = "notebookGuid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(NotebookGuid)
        oprot.WriteFieldEnd()
      End If
      ' Closes the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of listTagsByNotebook: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class listTagsByNotebook_result
    Implements TBase

    ''' <summary>
    ''' Flags in ID order 0 to 3, with the system error at 2 and not-found at 3.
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
    ''' A list of tag records.
    ''' </summary>
    Private _success As List(Of Evernote.EDAM.Type.Tag)

    Public Property Success() As List(Of Evernote.EDAM.Type.Tag)
      Get
        Return _success
      End Get
      Set(ByVal value As List(Of Evernote.EDAM.Type.Tag))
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
    ''' Decodes the result list and three error slots by ID.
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
            If field.Type = TType.List Then
              ' Allocated before the header is read.
              Success = New List(Of Evernote.EDAM.Type.Tag)()
              Dim _list79 As TList = iprot.ReadListBegin()
              ' Reads Count tag structs.
              For _i79 As Integer = 0 To _list79.Count - 1
                Dim _elem79 As Evernote.EDAM.Type.Tag = Nothing
                _elem79 = New Evernote.EDAM.Type.Tag()
                _elem79.Read(iprot)
                Success.Add(_elem79)
              Next
              iprot.ReadListEnd()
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
          ' ID 3 is not-found in this reply.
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
    ''' The list prints as its type name.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("listTagsByNotebook_result(")
      sb.Append("Success: ")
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
    ''' Writes at most one slot, chosen by the first True flag, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("listTagsByNotebook_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.List
          field.ID = 0
          oprot.WriteFieldBegin(field)
          ' The header declares Struct elements and the current count.
          oprot.WriteListBegin(New TList(TType.Struct, Success.Count))
          For Each _iter80 As Evernote.EDAM.Type.Tag In Success
            _iter80.Write(oprot)
          Next
          oprot.WriteListEnd()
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
        ' Reached only when success, user and system flags are all False.
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' Ends the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of sendMessageToSharedNotebookMembers: AuthenticationToken, NotebookGuid, MessageText, Recipients.
  ''' </summary>
  <Serializable()> _
  Public Class sendMessageToSharedNotebookMembers_args
    Implements TBase

    ''' <summary>
    ''' Four flags in ID order: token 1, notebook guid 2, message text 3, recipients 4.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public notebookGuid As Boolean
      Public messageText As Boolean
      Public recipients As Boolean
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

    Private _notebookGuid As String

    Public Property NotebookGuid() As String
      Get
        Return _notebookGuid
      End Get
      Set(ByVal value As String)
        __isset.notebookGuid = True
        Me._notebookGuid = value
      End Set
    End Property

    Private _messageText As String

    Public Property MessageText() As String
      Get
        Return _messageText
      End Get
      Set(ByVal value As String)
        __isset.messageText = True
        Me._messageText = value
      End Set
    End Property

    ''' <summary>
    ''' A list of recipient strings, sent as field 4. Read allocates a new List for it.
    ''' </summary>
    Private _recipients As List(Of String)

    Public Property Recipients() As List(Of String)
      Get
        Return _recipients
      End Get
      Set(ByVal value As List(Of String))
        ' Assigning the list raises the flag. Later changes to the same List object are seen by
        ' Write without another assignment.
        __isset.recipients = True
        Me._recipients = value
      End Set
    End Property

    ''' <summary>
    ''' Reads three String fields and one list of Strings, matched by ID and type.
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
              NotebookGuid = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.String Then
              MessageText = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 4
            ' Field 4 must be a List. Any other type is skipped, and Recipients is unchanged.
            If field.Type = TType.List Then
              ' Allocated before the header, so an empty recipient list yields an empty List with
              ' its flag True.
              Recipients = New List(Of String)()
              Dim _list81 As TList = iprot.ReadListBegin()
              ' Reads Count strings. For example, Count 2 gives two entries in wire order.
              For _i81 As Integer = 0 To _list81.Count - 1
                Dim _elem81 As String = Nothing
                ' The elements are read as plain strings, not structs.
                _elem81 = iprot.ReadString()
                Recipients.Add(_elem81)
              Next
              ' Closes the list framing.
              iprot.ReadListEnd()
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
    ''' Prints all four fields. The recipient list shows as its type name through Append(Object).
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("sendMessageToSharedNotebookMembers_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",NotebookGuid: ")
      sb.Append(NotebookGuid)
      sb.Append(",MessageText: ")
      sb.Append(MessageText)
      sb.Append(",Recipients: ")
      ' Casting to Object selects Append(Object), which prints the List's type name.
      sb.Append(CType(Recipients, Object))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes fields 1 to 4 in order, each when flagged and not Nothing, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("sendMessageToSharedNotebookMembers_args")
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
      If NotebookGuid IsNot Nothing AndAlso __isset.notebookGuid Then
        field.Name = "notebookGuid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(NotebookGuid)
        oprot.WriteFieldEnd()
      End If
      If MessageText IsNot Nothing AndAlso __isset.messageText Then
        field.Name = "messageText"
        field.Type = TType.String
        field.ID = 3
        oprot.WriteFieldBegin(field)
        oprot.WriteString(MessageText)
        oprot.WriteFieldEnd()
      End If
      ' An empty but non-Nothing list is still written, as a list header with count 0.
      If Recipients IsNot Nothing AndAlso __isset.recipients Then
        field.Name = "recipients"
        field.Type = TType.List
        field.ID = 4
        oprot.WriteFieldBegin(field)
        ' The header declares String elements and the list's current Count.
        oprot.WriteListBegin(New TList(TType.String, Recipients.Count))
        For Each _iter82 As String In Recipients
          ' Each recipient is written with WriteString, one per element.
          oprot.WriteString(_iter82)
        Next
        oprot.WriteListEnd()
        oprot.WriteFieldEnd()
      End If
      ' Closes the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of sendMessageToSharedNotebookMembers: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class sendMessageToSharedNotebookMembers_result
    Implements TBase

    ''' <summary>
    ''' Flags in ID order 0 to 3, with not-found at 2 and the system error at 3.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public notFoundException As Boolean
      Public systemException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' An Integer result. As a value type it is 0 until set, so only the flag tells an unset result
    ''' from a real 0.
    ''' </summary>
    Private _success As Integer

    Public Property Success() As Integer
      Get
        Return _success
      End Get
      Set(ByVal value As Integer)
        ' Raises the flag, so even a result of 0 is marked present and then written.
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
    ''' Decodes the Integer result and three error slots.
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
            ' ID 0 must have wire type I32. Any other type is skipped.
            If field.Type = TType.I32 Then
              ' Assigning through the property raises the success flag.
              Success = iprot.ReadI32()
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
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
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
    ''' Prints all slots. The Integer always prints as a number, 0 when unset.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("sendMessageToSharedNotebookMembers_result(")
      sb.Append("Success: ")
      ' Append(Integer) writes the decimal value.
      sb.Append(Success)
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes at most one slot, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("sendMessageToSharedNotebookMembers_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' The Integer result needs no Nothing check. Only the flag decides, so a flagged 0 is
      ' written as 0.
      If __isset.success Then
        ' Example: Success = 0 sets the flag, and this block writes an I32 field 0 holding 0.
        field.Name = "Success"
        field.Type = TType.I32
        field.ID = 0
        oprot.WriteFieldBegin(field)
        ' Written as a 32-bit integer, matching the I32 type set above.
        oprot.WriteI32(Success)
        oprot.WriteFieldEnd()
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
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' Ends the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of setNoteApplicationDataEntry: AuthenticationToken, Guid, Key, Value.
  ''' </summary>
  <Serializable()> _
  Public Class setNoteApplicationDataEntry_args
    Implements TBase

    ''' <summary>
    ''' Four flags in ID order: token 1, guid 2, key 3, value 4.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
      Public key As Boolean
      ''' <summary>
      ''' This flag is named value, the same word as a setter parameter. Inside the Value setter,
      ''' __isset.value is this flag.
      ''' </summary>
      Public value As Boolean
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
    ''' Backing store for field 4.
    ''' </summary>
    Private _value As String

    Public Property Value() As String
      Get
        Return _value
      End Get
      Set(ByVal value As String)
        ' In this setter, __isset.value is the flag, the bare value is the parameter, and
        ' Me._value is the backing field.
        __isset.value = True
        Me._value = value
      End Set
    End Property

    ''' <summary>
    ''' Reads four String fields by ID and skips everything else.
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
          Case 3
            If field.Type = TType.String Then
              Key = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 4
            ' ID 4 is accepted only as a String.
            If field.Type = TType.String Then
              Value = iprot.ReadString()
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
    ''' Prints the four strings after their labels.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("setNoteApplicationDataEntry_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(",Key: ")
      sb.Append(Key)
      sb.Append(",Value: ")
      sb.Append(Value)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes fields 1 to 4 in order, each when flagged and not Nothing, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("setNoteApplicationDataEntry_args")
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
      If Key IsNot Nothing AndAlso __isset.key Then
        field.Name = "key"
        field.Type = TType.String
        field.ID = 3
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Key)
        oprot.WriteFieldEnd()
      End If
      ' Example: Value = "" is flagged and not Nothing, so an empty string is written as field 4.
      If Value IsNot Nothing AndAlso __isset.value Then
        field.Name = "value"
        field.Type = TType.String
        field.ID = 4
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Value)
        oprot.WriteFieldEnd()
      End If
      ' Closes the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of setNoteApplicationDataEntry: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class setNoteApplicationDataEntry_result
    Implements TBase

    ''' <summary>
    ''' Flags in ID order 0 to 3, with the system error at 2 and not-found at 3.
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
    ''' An Integer result, 0 until set.
    ''' </summary>
    Private _success As Integer

    Public Property Success() As Integer
      Get
        Return _success
      End Get
      Set(ByVal value As Integer)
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
    ''' Decodes the Integer result and three errors.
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
            ' A non-I32 field 0 is skipped, and Success keeps its value.
            If field.Type = TType.I32 Then
              Success = iprot.ReadI32()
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
    ''' The Integer prints as a number, 0 when unset.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("setNoteApplicationDataEntry_result(")
      sb.Append("Success: ")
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
    ''' Writes at most one slot, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("setNoteApplicationDataEntry_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Only the flag guards the Integer slot.
      If __isset.success Then
        field.Name = "Success"
        field.Type = TType.I32
        field.ID = 0
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(Success)
        oprot.WriteFieldEnd()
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
      ' Ends the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of setResourceApplicationDataEntry: AuthenticationToken, Guid, Key, Value.
  ''' </summary>
  <Serializable()> _
  Public Class setResourceApplicationDataEntry_args
    Implements TBase

    ''' <summary>
    ''' Four flags: token 1, guid 2, key 3, value 4.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
      Public key As Boolean
      Public value As Boolean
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
    ''' Backing store for field 4.
    ''' </summary>
    Private _value As String

    Public Property Value() As String
      Get
        Return _value
      End Get
      Set(ByVal value As String)
        ' __isset.value is the flag, while the bare value is the setter's parameter.
        __isset.value = True
        Me._value = value
      End Set
    End Property

    ''' <summary>
    ''' Reads four String fields by ID, skipping mismatched types and unknown IDs.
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
          Case 3
            If field.Type = TType.String Then
              Key = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' ID 4 is accepted only as a String.
          Case 4
            If field.Type = TType.String Then
              Value = iprot.ReadString()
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
    ''' Prints the four strings.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("setResourceApplicationDataEntry_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(",Key: ")
      sb.Append(Key)
      sb.Append(",Value: ")
      sb.Append(Value)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes fields 1 to 4 in order when each is flagged and not Nothing, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("setResourceApplicationDataEntry_args")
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
      If Key IsNot Nothing AndAlso __isset.key Then
        field.Name = "key"
        field.Type = TType.String
        field.ID = 3
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Key)
        oprot.WriteFieldEnd()
      End If
      ' A cleared flag or a Nothing value omits field 4.
      If Value IsNot Nothing AndAlso __isset.value Then
        field.Name = "value"
        field.Type = TType.String
        field.ID = 4
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Value)
        oprot.WriteFieldEnd()
      End If
      ' Closes the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of setResourceApplicationDataEntry: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class setResourceApplicationDataEntry_result
    Implements TBase

    ''' <summary>
    ''' Flags in ID order 0 to 3, with the system error at 2 and not-found at 3.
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
    ''' An Integer result, 0 until set.
    ''' </summary>
    Private _success As Integer

    Public Property Success() As Integer
      Get
        Return _success
      End Get
      Set(ByVal value As Integer)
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
    ''' Decodes the Integer result and three error slots.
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
            ' ID 0 is read only when its type is I32.
            If field.Type = TType.I32 Then
              Success = iprot.ReadI32()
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
    ''' The Integer prints as a number.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("setResourceApplicationDataEntry_result(")
      sb.Append("Success: ")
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
    ''' Writes at most one slot, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("setResourceApplicationDataEntry_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' The flag alone decides, because an Integer cannot be Nothing.
      If __isset.success Then
        field.Name = "Success"
        field.Type = TType.I32
        field.ID = 0
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(Success)
        oprot.WriteFieldEnd()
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
      ' Ends the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of setSharedNotebookRecipientSettings: AuthenticationToken, SharedNotebookId, RecipientSettings.
  ''' </summary>
  <Serializable()> _
  Public Class setSharedNotebookRecipientSettings_args
    Implements TBase

    ''' <summary>
    ''' Flags for token 1, shared-notebook id 2 and recipient settings 3.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public sharedNotebookId As Boolean
      Public recipientSettings As Boolean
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
    ''' A Long ID, 0 until set. Only the flag tells an unset ID from a real 0.
    ''' </summary>
    Private _sharedNotebookId As Long

    Public Property SharedNotebookId() As Long
      Get
        Return _sharedNotebookId
      End Get
      Set(ByVal value As Long)
        ' Raises the flag, so a value of 0 is still written.
        __isset.sharedNotebookId = True
        Me._sharedNotebookId = value
      End Set
    End Property

    ''' <summary>
    ''' The field 3 settings record, decoded into a fresh object on each read.
    ''' </summary>
    Private _recipientSettings As Evernote.EDAM.Type.SharedNotebookRecipientSettings

    Public Property RecipientSettings() As Evernote.EDAM.Type.SharedNotebookRecipientSettings
      Get
        Return _recipientSettings
      End Get
      Set(ByVal value As Evernote.EDAM.Type.SharedNotebookRecipientSettings)
        __isset.recipientSettings = True
        Me._recipientSettings = value
      End Set
    End Property

    ''' <summary>
    ''' Reads a String, a 64-bit integer and a struct, matched by ID and wire type.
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
            ' ID 2 must have wire type I64. An I32 here, for example, is skipped, not widened.
            If field.Type = TType.I64 Then
              SharedNotebookId = iprot.ReadI64()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            ' ID 3 must be a struct.
            If field.Type = TType.Struct Then
              ' Assigned before its Read, so the flag is raised even if the nested read then
              ' throws.
              RecipientSettings = New Evernote.EDAM.Type.SharedNotebookRecipientSettings()
              RecipientSettings.Read(iprot)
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
    ''' Prints the token, the Long and the settings, or &lt;null&gt; for settings that are absent.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("setSharedNotebookRecipientSettings_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",SharedNotebookId: ")
      ' Append(Long) writes the decimal value, 0 when unset.
      sb.Append(SharedNotebookId)
      sb.Append(",RecipientSettings: ")
      sb.Append(If(RecipientSettings Is Nothing, "<null>", RecipientSettings.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes fields 1 to 3 in order, each when present, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("setSharedNotebookRecipientSettings_args")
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
      ' A Long cannot be Nothing, so only the flag is tested. With the flag False, even a non-zero
      ' value is omitted.
      If __isset.sharedNotebookId Then
        field.Name = "sharedNotebookId"
        field.Type = TType.I64
        field.ID = 2
        oprot.WriteFieldBegin(field)
        ' Written as a 64-bit integer to match the I64 type.
        oprot.WriteI64(SharedNotebookId)
        oprot.WriteFieldEnd()
      End If
      ' The settings record is written only when flagged and not Nothing.
      If RecipientSettings IsNot Nothing AndAlso __isset.recipientSettings Then
        field.Name = "recipientSettings"
        field.Type = TType.Struct
        field.ID = 3
        oprot.WriteFieldBegin(field)
        RecipientSettings.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      ' Closes the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of setSharedNotebookRecipientSettings: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class setSharedNotebookRecipientSettings_result
    Implements TBase

    ''' <summary>
    ''' Flags in ID order 0 to 3, with not-found at 2 and the system error at 3.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public notFoundException As Boolean
      Public systemException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' An Integer result, 0 until set.
    ''' </summary>
    Private _success As Integer

    Public Property Success() As Integer
      Get
        Return _success
      End Get
      Set(ByVal value As Integer)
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
    ''' Decodes the Integer result and three error slots.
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
            ' ID 0 must be I32.
            If field.Type = TType.I32 Then
              Success = iprot.ReadI32()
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
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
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
    ''' The Integer prints as a number.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("setSharedNotebookRecipientSettings_result(")
      sb.Append("Success: ")
      sb.Append(Success)
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes at most one slot, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("setSharedNotebookRecipientSettings_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' The flag alone guards the Integer slot.
      If __isset.success Then
        field.Name = "Success"
        field.Type = TType.I32
        field.ID = 0
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(Success)
        oprot.WriteFieldEnd()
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
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' Ends the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of shareNote: AuthenticationToken, Guid.
  ''' </summary>
  <Serializable()> _
  Public Class shareNote_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token at ID 1 and the guid at ID 2.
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

    ''' <summary>
    ''' The value of field 2, a String.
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
    ''' Reads two String fields by ID and skips the rest.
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
            ' ID 2 is accepted only as a String.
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
    ''' Prints both strings after their labels.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("shareNote_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes field 1 and then field 2 when each is flagged and not Nothing, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("shareNote_args")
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
      ' A cleared flag or a Nothing guid leaves field 2 out.
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Guid)
        oprot.WriteFieldEnd()
      End If
      ' Closes the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of shareNote: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class shareNote_result
    Implements TBase

    ''' <summary>
    ''' Flags in ID order 0 to 3, with not-found at 2 and the system error at 3.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public notFoundException As Boolean
      Public systemException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' A String result, unlike the Integer results of the set and update replies.
    ''' </summary>
    Private _success As String

    Public Property Success() As String
      Get
        Return _success
      End Get
      Set(ByVal value As String)
        ' Raising the flag with Nothing leaves this slot flagged but empty. Write then sends no
        ' field at all.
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
    ''' Decodes the String result and three error slots.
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
            ' ID 0 must have String type. Any other type is skipped.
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
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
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
    ''' Prints all four slots. The String result shows raw, or empty when Nothing.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("shareNote_result(")
      sb.Append("Success: ")
      ' Append of a Nothing string adds nothing, so no guard is needed here.
      sb.Append(Success)
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes at most one slot, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("shareNote_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        ' A String can be Nothing, so this slot has both the flag test and a Nothing test.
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
      ElseIf __isset.notFoundException Then
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' Ends the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of stopSharingNote: AuthenticationToken, Guid.
  ''' </summary>
  <Serializable()> _
  Public Class stopSharingNote_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token at ID 1 and the guid at ID 2.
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
    ''' Reads two String fields by ID and skips the rest.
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
              ' ID 2 is accepted only as a String.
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
    ''' Prints both strings.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("stopSharingNote_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes field 1 and then field 2 when each is present, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("stopSharingNote_args")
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
      ' A cleared flag or a Nothing guid omits field 2.
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Guid)
        oprot.WriteFieldEnd()
      End If
      ' Closes the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of stopSharingNote: one of its errors, or none.
  ''' </summary>
  <Serializable()> _
  Public Class stopSharingNote_result
    Implements TBase

    ''' <summary>
    ''' This reply has no result slot. Its three flags cover errors at IDs 1 to 3, with not-found at
    ''' 2 and the system error at 3.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public userException As Boolean
      Public notFoundException As Boolean
      Public systemException As Boolean
    End Structure

    ''' <summary>
    ''' Write starts its chain at userException. With every flag False, it writes an empty struct.
    ''' </summary>
    Public __isset As Isset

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
    ''' Decodes up to three error slots. There is no Case 0, so a field 0 falls to Case Else and is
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
          ' Without a result slot, an empty reply leaves all three properties Nothing.
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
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
    ''' Prints the three error slots, each in full or as &lt;null&gt;.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("stopSharingNote_result(")
      sb.Append("UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",NotFoundException: ")
      sb.Append(If(NotFoundException Is Nothing, "<null>", NotFoundException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the first flagged error, if any, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("stopSharingNote_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' The chain order is user, not-found, then system, following the IDs.
      If __isset.userException Then
        If UserException IsNot Nothing Then
          field.Name = "UserException"
          field.Type = TType.Struct
          field.ID = 1
          oprot.WriteFieldBegin(field)
          UserException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.notFoundException Then
        If NotFoundException IsNot Nothing Then
          field.Name = "NotFoundException"
          field.Type = TType.Struct
          field.ID = 2
          oprot.WriteFieldBegin(field)
          NotFoundException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      ElseIf __isset.systemException Then
        If SystemException IsNot Nothing Then
          field.Name = "SystemException"
          field.Type = TType.Struct
          field.ID = 3
          oprot.WriteFieldBegin(field)
          SystemException.Write(oprot)
          oprot.WriteFieldEnd()
        End If
      End If
      ' Often the only thing written, when no error is flagged.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of unsetNoteApplicationDataEntry: AuthenticationToken, Guid, Key.
  ''' </summary>
  <Serializable()> _
  Public Class unsetNoteApplicationDataEntry_args
    Implements TBase

    ''' <summary>
    ''' Three flags: token 1, guid 2, key 3.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
      Public key As Boolean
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
    ''' The value of field 3, a String.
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
    ''' Reads three String fields by ID and skips everything else.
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
          Case 3
            ' ID 3 is accepted only as a String.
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
    ''' Prints the three strings.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("unsetNoteApplicationDataEntry_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(",Key: ")
      sb.Append(Key)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes fields 1 to 3 in order when each is flagged and not Nothing, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("unsetNoteApplicationDataEntry_args")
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
      ' A cleared flag or a Nothing key omits field 3.
      If Key IsNot Nothing AndAlso __isset.key Then
        field.Name = "key"
        field.Type = TType.String
        field.ID = 3
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Key)
        oprot.WriteFieldEnd()
      End If
      ' Closes the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of unsetNoteApplicationDataEntry: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class unsetNoteApplicationDataEntry_result
    Implements TBase

    ''' <summary>
    ''' Flags in ID order 0 to 3, with the system error at 2 and not-found at 3.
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
    ''' An Integer result, 0 until set.
    ''' </summary>
    Private _success As Integer

    Public Property Success() As Integer
      Get
        Return _success
      End Get
      Set(ByVal value As Integer)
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
    ''' Decodes the Integer result and three error slots.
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
            ' ID 0 must be I32.
            If field.Type = TType.I32 Then
              Success = iprot.ReadI32()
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
    ''' The Integer prints as a number.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("unsetNoteApplicationDataEntry_result(")
      sb.Append("Success: ")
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
    ''' Writes at most one slot, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("unsetNoteApplicationDataEntry_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Only the flag guards the Integer slot.
      If __isset.success Then
        field.Name = "Success"
        field.Type = TType.I32
        field.ID = 0
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(Success)
        oprot.WriteFieldEnd()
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
      ' Ends the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of unsetResourceApplicationDataEntry: AuthenticationToken, Guid, Key.
  ''' </summary>
  <Serializable()> _
  Public Class unsetResourceApplicationDataEntry_args
    Implements TBase

    ''' <summary>
    ''' Three flags: token 1, guid 2, key 3.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
      Public key As Boolean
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
    ''' The value of field 3, a String.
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
    ''' Reads three String fields by ID and skips the rest.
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
          Case 3
            ' ID 3 is accepted only as a String.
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
    ''' Prints the three strings.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("unsetResourceApplicationDataEntry_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(",Key: ")
      sb.Append(Key)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes fields 1 to 3 when each is present, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("unsetResourceApplicationDataEntry_args")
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
      ' A cleared flag or a Nothing key omits field 3.
      If Key IsNot Nothing AndAlso __isset.key Then
        field.Name = "key"
        field.Type = TType.String
        field.ID = 3
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Key)
        oprot.WriteFieldEnd()
      End If
      ' Closes the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of unsetResourceApplicationDataEntry: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class unsetResourceApplicationDataEntry_result
    Implements TBase

    ''' <summary>
    ''' Flags in ID order 0 to 3, with the system error at 2 and not-found at 3.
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
    ''' An Integer result, 0 until set.
    ''' </summary>
    Private _success As Integer

    Public Property Success() As Integer
      Get
        Return _success
      End Get
      Set(ByVal value As Integer)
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
    ''' Decodes the Integer result and three error slots.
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
            ' ID 0 must be I32.
            If field.Type = TType.I32 Then
              Success = iprot.ReadI32()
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
    ''' The Integer prints as a number.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("unsetResourceApplicationDataEntry_result(")
      sb.Append("Success: ")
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
    ''' Writes at most one slot, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("unsetResourceApplicationDataEntry_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' The flag alone guards the Integer slot.
      If __isset.success Then
        field.Name = "Success"
        field.Type = TType.I32
        field.ID = 0
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(Success)
        oprot.WriteFieldEnd()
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
      ' Ends the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of updateNote: AuthenticationToken, Note.
  ''' </summary>
  <Serializable()> _
  Public Class updateNote_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token at ID 1 and the note at ID 2.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public note As Boolean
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
    ''' The note record sent as field 2, decoded into a fresh object on each read.
    ''' </summary>
    Private _note As Evernote.EDAM.Type.Note

    Public Property Note() As Evernote.EDAM.Type.Note
      Get
        Return _note
      End Get
      Set(ByVal value As Evernote.EDAM.Type.Note)
        __isset.note = True
        Me._note = value
      End Set
    End Property

    ''' <summary>
    ''' Reads the token as a String and the note as a struct, skipping all other fields.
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
            ' ID 2 must be a struct. A note sent under any other type is skipped.
            If field.Type = TType.Struct Then
              ' Assigned before its own Read, so the flag is already True while the nested fields
              ' are read.
              Note = New Evernote.EDAM.Type.Note()
              Note.Read(iprot)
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
    ''' Prints the token and the note's own ToString, or &lt;null&gt; for an absent note.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("updateNote_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Note: ")
      ' The guard avoids calling ToString on Nothing.
      sb.Append(If(Note Is Nothing, "<null>", Note.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the token and then the note, each when flagged and not Nothing, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("updateNote_args")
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
      ' A flagged Nothing note is left out, because its Write could not be called.
      If Note IsNot Nothing AndAlso __isset.note Then
        field.Name = "note"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        ' The note writes its whole nested struct inside this field.
        Note.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      ' Closes the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of updateNote: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class updateNote_result
    Implements TBase

    ''' <summary>
    ''' Flags in ID order 0 to 3, with the system error at 2 and not-found at 3.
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
    ''' The result is a note record, unlike the Integer results of the other update replies in this
    ''' file.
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
    ''' Decodes the note result and three error slots.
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
              ' A fresh note object reads its own nested struct.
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
    ''' Prints each slot in full or as &lt;null&gt;.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("updateNote_result(")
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
    ''' Writes at most one slot, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("updateNote_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        ' The record result has a Nothing test as well as the flag. A flagged Nothing note writes
        ' no field.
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
      ' Ends the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of updateNotebook: AuthenticationToken, Notebook.
  ''' </summary>
  <Serializable()> _
  Public Class updateNotebook_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token at ID 1 and the notebook at ID 2.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public notebook As Boolean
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
    ''' The notebook record sent as field 2.
    ''' </summary>
    Private _notebook As Evernote.EDAM.Type.Notebook

    Public Property Notebook() As Evernote.EDAM.Type.Notebook
      Get
        Return _notebook
      End Get
      Set(ByVal value As Evernote.EDAM.Type.Notebook)
        __isset.notebook = True
        Me._notebook = value
      End Set
    End Property

    ''' <summary>
    ''' Reads the token as a String and the notebook as a struct, skipping the rest.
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
            If field.Type = TType.Struct Then
              ' A fresh notebook is assigned, which raises its flag, and then read from the
              ' stream.
              Notebook = New Evernote.EDAM.Type.Notebook()
              Notebook.Read(iprot)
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
    ''' Prints the token and the notebook, or &lt;null&gt; for an absent notebook.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("updateNotebook_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Notebook: ")
      sb.Append(If(Notebook Is Nothing, "<null>", Notebook.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the token and then the notebook, each when present, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("updateNotebook_args")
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
      ' A cleared flag or a Nothing notebook omits field 2.
      If Notebook IsNot Nothing AndAlso __isset.notebook Then
        field.Name = "notebook"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        Notebook.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      ' Closes the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  Partial Public Class updateSharedNotebook_args

    ''' <summary>
    ''' Flags for the token and the shared notebook, raised by the two setters below.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public sharedNotebook As Boolean
    End Structure

    ''' <summary>
    ''' Reading returns the stored token. Assigning it raises the authenticationToken flag.
    ''' </summary>
    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(ByVal value As String)
        ' The flag is raised before the value is stored, even when the value is Nothing.
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    ''' <summary>
    ''' Holds the shared-notebook record. Assigning it raises the sharedNotebook flag.
    ''' </summary>
    Public Property SharedNotebook() As Evernote.EDAM.Type.SharedNotebook
      Get
        Return _sharedNotebook
      End Get
      Set(ByVal value As Evernote.EDAM.Type.SharedNotebook)
        ' As with the token, a Nothing assignment still marks the field present.
        __isset.sharedNotebook = True
        Me._sharedNotebook = value
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Reply record of updateSharedNotebook: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class updateSharedNotebook_result
    Implements TBase

    ''' <summary>
    ''' Flags in ID order 0 to 3, with the system error at 2 and not-found at 3.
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
    ''' An Integer result, 0 until set.
    ''' </summary>
    Private _success As Integer

    Public Property Success() As Integer
      Get
        Return _success
      End Get
      Set(ByVal value As Integer)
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
    ''' Decodes the Integer result and three error slots.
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
            ' ID 0 must be I32.
            If field.Type = TType.I32 Then
              Success = iprot.ReadI32()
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
    ''' The Integer prints as a number.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("updateSharedNotebook_result(")
      sb.Append("Success: ")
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
    ''' Writes at most one slot, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("updateSharedNotebook_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Only the flag guards the Integer slot.
      If __isset.success Then
        field.Name = "Success"
        field.Type = TType.I32
        field.ID = 0
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(Success)
        oprot.WriteFieldEnd()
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
      ' Ends the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of updateTag: AuthenticationToken, Tag.
  ''' </summary>
  <Serializable()> _
  Public Class updateTag_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token at ID 1 and the tag at ID 2.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public tag As Boolean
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
    ''' The tag record sent as field 2.
    ''' </summary>
    Private _tag As Evernote.EDAM.Type.Tag

    Public Property Tag() As Evernote.EDAM.Type.Tag
      Get
        Return _tag
      End Get
      Set(ByVal value As Evernote.EDAM.Type.Tag)
        __isset.tag = True
        Me._tag = value
      End Set
    End Property

    ''' <summary>
    ''' Reads the token as a String and the tag as a struct, skipping the rest.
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
            If field.Type = TType.Struct Then
              ' A fresh tag is assigned, which raises its flag, and then filled from the stream.
              Tag = New Evernote.EDAM.Type.Tag()
              Tag.Read(iprot)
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
    ''' Prints the token and the tag, or &lt;null&gt; for an absent tag.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("updateTag_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Tag: ")
      sb.Append(If(Tag Is Nothing, "<null>", Tag.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the token and then the tag, each when present, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("updateTag_args")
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
      ' A cleared flag or a Nothing tag omits field 2.
      If Tag IsNot Nothing AndAlso __isset.tag Then
        field.Name = "tag"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        Tag.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      ' Closes the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of updateTag: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class updateTag_result
    Implements TBase

    ''' <summary>
    ''' Flags in ID order 0 to 3, with the system error at 2 and not-found at 3.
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
    ''' An Integer result, 0 until set. Only the flag tells it from a real 0.
    ''' </summary>
    Private _success As Integer

    Public Property Success() As Integer
      Get
        Return _success
      End Get
      Set(ByVal value As Integer)
        __isset.success = True
        ' The flag is raised for any assigned value, including 0.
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
    ''' Decodes the Integer result and three error slots.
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
            ' ID 0 must be I32. Any other type is skipped.
            If field.Type = TType.I32 Then
              Success = iprot.ReadI32()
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
    ''' The Integer prints as a number, 0 when unset.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("updateTag_result(")
      sb.Append("Success: ")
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
    ''' Writes at most one slot, chosen by the first True flag, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("updateTag_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' The Integer slot is guarded only by its flag, since it cannot be Nothing.
      If __isset.success Then
        field.Name = "Success"
        field.Type = TType.I32
        field.ID = 0
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(Success)
        oprot.WriteFieldEnd()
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
      ' Ends the struct, with or without a slot written.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

End Class
