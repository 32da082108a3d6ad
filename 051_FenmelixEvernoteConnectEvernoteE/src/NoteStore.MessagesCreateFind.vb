' The request and reply records of the note store's calls that the files beside this one lack, written
' as those records are: a flag per field, Read and Write by field ID, the reply's result or one error.
Partial Public Class NoteStore

  ''' <summary>
  ''' Request record of authenticateToSharedNote: Guid, NoteKey, AuthenticationToken.
  ''' </summary>
  <Serializable()> _
  Public Class authenticateToSharedNote_args
    Implements TBase

    ''' <summary>
    ''' One Boolean per field records whether that field has been given a value. A new record starts
    ''' with all three False, because a Structure's Booleans default to False.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public guid As Boolean
      Public noteKey As Boolean
      Public authenticationToken As Boolean
    End Structure

    ''' <summary>
    ''' The flags are public, so callers can test or clear them directly. Clearing a flag keeps the
    ''' stored value but drops that field from the next Write.
    ''' </summary>
    Public __isset As Isset

    ''' <summary>
    ''' Backing store for Guid. It stays Nothing until assigned, and the flag, not the value, says
    ''' whether it was assigned.
    ''' </summary>
    Private _guid As String

    Public Property Guid() As String
      Get
        Return _guid
      End Get
      Set(ByVal value As String)
        ' The flag is raised before the value is stored, so any assignment, even of Nothing, marks
        ' the field as present. Write still skips a Nothing, because it tests the value as well.
        __isset.guid = True
        Me._guid = value
      End Set
    End Property

    Private _noteKey As String

    Public Property NoteKey() As String
      Get
        Return _noteKey
      End Get
      Set(ByVal value As String)
        __isset.noteKey = True
        Me._noteKey = value
      End Set
    End Property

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
    ''' Fills this record from the stream. It reads field headers until the Stop marker, matches
    ''' each field by ID and wire type, and assigns through the properties so the flags follow what
    ''' was received. Fields absent from the stream keep whatever the record held before, because
    ''' nothing is reset first.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        ' Each pass reads one field header. Its Type and ID decide what happens to the value that
        ' follows in the stream.
        Dim field As TField = iprot.ReadFieldBegin()
        ' The Stop type ends the struct, and this is the loop's only exit. A stream that never
        ' sends Stop keeps the loop reading.
        If field.Type = TType.Stop Then
          Exit While
        End If
        ' In this record Guid is ID 1, NoteKey ID 2 and the token ID 3. Most other request records
        ' here put the token first.
        Select Case field.ID
          Case 1
            ' The value is taken only when the wire type is String. A field 1 of another type is
            ' skipped, leaving Guid and its flag untouched.
            If field.Type = TType.String Then
              Guid = iprot.ReadString()
            Else
              ' Skip consumes the whole value of the given type, so the stream stays aligned for
              ' the next header.
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.String Then
              NoteKey = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' Unknown IDs are skipped, so a sender that adds extra fields can still be read without
          ' error.
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        ' Closes the field on the protocol before the next header is read. It runs after every
        ' field, whether stored or skipped.
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Builds a one-line text of all three values. A Nothing string adds no text, so an unset field
    ''' shows as an empty gap after its label. The token appears as stored.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("authenticateToSharedNote_args(")
      sb.Append("Guid: ")
      sb.Append(Guid)
      sb.Append(",NoteKey: ")
      sb.Append(NoteKey)
      sb.Append(",AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      ' The struct name is handed to WriteStructBegin. The fields inside are told apart by the IDs
      ' set below, which is also all Read looks at.
      Dim struc As TStruct = New TStruct("authenticateToSharedNote_args")
      oprot.WriteStructBegin(struc)
      ' One TField is reused for every field. Each block sets Name, Type and ID before
      ' WriteFieldBegin, so nothing carries over from the previous field.
      Dim field As TField = New TField()
      ' A field is written only when it is both flagged and non-Nothing. For example, Guid set to
      ' Nothing raises the flag yet writes nothing, and the reader then sees no field 1.
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        ' The string follows its header, between WriteFieldBegin and WriteFieldEnd, the same
        ' bracketing that Read expects.
        oprot.WriteString(Guid)
        oprot.WriteFieldEnd()
      End If
      If NoteKey IsNot Nothing AndAlso __isset.noteKey Then
        field.Name = "noteKey"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(NoteKey)
        oprot.WriteFieldEnd()
      End If
      ' The token is written last, as ID 3, matching Read's Case 3.
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 3
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' The Stop marker ends the struct, and Read's loop depends on it to exit.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of authenticateToSharedNotebook: ShareKey, AuthenticationToken.
  ''' </summary>
  <Serializable()> _
  Public Class authenticateToSharedNotebook_args
    Implements TBase

    ''' <summary>
    ''' Two flags, for ShareKey and the token. Both stay False until the matching property is set,
    ''' either by a caller or by Read.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public shareKey As Boolean
      Public authenticationToken As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' Backing store for ShareKey. Within this class it is assigned only through the property
    ''' setter, which Read also uses.
    ''' </summary>
    Private _shareKey As String

    Public Property ShareKey() As String
      Get
        Return _shareKey
      End Get
      Set(ByVal value As String)
        ' The flag goes up before the value is stored, so a Read that reaches this setter marks
        ' field 1 as received.
        __isset.shareKey = True
        Me._shareKey = value
      End Set
    End Property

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
    ''' Reads ShareKey from ID 1 and the token from ID 2 when each arrives as a String. Any other
    ''' type or ID is skipped.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        ' This record puts the token second, at ID 2, after the share key.
        Select Case field.ID
          Case 1
            If field.Type = TType.String Then
              ShareKey = iprot.ReadString()
            Else
              ' A ShareKey sent with the wrong wire type is dropped here, and the property keeps
              ' its earlier value and flag.
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        ' Runs for every field read, including skipped ones, to close the field before the next
        ' header.
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Both values are strings appended directly, so a Nothing shows as an empty gap after its
    ''' label.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("authenticateToSharedNotebook_args(")
      sb.Append("ShareKey: ")
      sb.Append(ShareKey)
      sb.Append(",AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("authenticateToSharedNotebook_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' With only ShareKey set, the output holds field 1 followed by Stop. Field 2 is left out,
      ' not sent empty.
      If ShareKey IsNot Nothing AndAlso __isset.shareKey Then
        field.Name = "shareKey"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(ShareKey)
        oprot.WriteFieldEnd()
      End If
      ' The token is written as ID 2 here, consistent with Read's Case 2.
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' Stop is written even when neither field was sent, so an empty record still forms a
      ' complete struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of copyNote: AuthenticationToken, NoteGuid, ToNotebookGuid.
  ''' </summary>
  <Serializable()> _
  Public Class copyNote_args
    Implements TBase

    ''' <summary>
    ''' Three flags, one each for the token, NoteGuid and ToNotebookGuid. Each is False until its
    ''' property is assigned.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public noteGuid As Boolean
      Public toNotebookGuid As Boolean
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
    ''' Backing value for NoteGuid, field 2 on the wire. It stays Nothing until assigned.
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
    ''' Backing value for ToNotebookGuid, field 3 on the wire.
    ''' </summary>
    Private _toNotebookGuid As String

    Public Property ToNotebookGuid() As String
      Get
        Return _toNotebookGuid
      End Get
      Set(ByVal value As String)
        __isset.toNotebookGuid = True
        Me._toNotebookGuid = value
      End Set
    End Property

    ''' <summary>
    ''' Reads the token, NoteGuid and ToNotebookGuid from IDs 1, 2 and 3, each only when it arrives
    ''' as a String. Other IDs and types are skipped.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        ' Dispatch is by ID alone. The field name in the header plays no part in which property is
        ' filled.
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
          ' ID 3 fills ToNotebookGuid. A mismatched type here leaves it Nothing and unflagged on a
          ' new record.
          Case 3
            If field.Type = TType.String Then
              ToNotebookGuid = iprot.ReadString()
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
    ''' Lists all three strings in ID order, with Nothing values showing as empty text.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("copyNote_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",NoteGuid: ")
      sb.Append(NoteGuid)
      sb.Append(",ToNotebookGuid: ")
      sb.Append(ToNotebookGuid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes up to three string fields in ID order. Each one left unset or Nothing is omitted
    ''' rather than sent as an empty string.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("copyNote_args")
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
      ' ID 3 has to match the reading side's Case 3, or the value lands in another property or is
      ' skipped there.
      If ToNotebookGuid IsNot Nothing AndAlso __isset.toNotebookGuid Then
        field.Name = "toNotebookGuid"
        field.Type = TType.String
        field.ID = 3
        oprot.WriteFieldBegin(field)
        oprot.WriteString(ToNotebookGuid)
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of createLinkedNotebook: AuthenticationToken, LinkedNotebook.
  ''' </summary>
  <Serializable()> _
  Public Class createLinkedNotebook_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and the LinkedNotebook struct.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public linkedNotebook As Boolean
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
    ''' Holds the LinkedNotebook object. It stays Nothing until set, and ToString and Write both
    ''' test for that.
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
    ''' Reads the token from ID 1 and the linked notebook from ID 2. Any other ID or mismatched type
    ''' is skipped.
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
            ' Field 2 must arrive as a Struct. Otherwise its whole nested value is skipped, and
            ' LinkedNotebook keeps its earlier state.
            If field.Type = TType.Struct Then
              ' A new instance is created for each field 2 received, so a second field 2 in one
              ' stream replaces the first rather than merging into it.
              LinkedNotebook = New Evernote.EDAM.Type.LinkedNotebook()
              ' The new notebook reads its own fields from the same stream up to its own Stop, and
              ' then this loop continues with the next outer header.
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
    ''' The nested notebook prints through its own ToString, or as &lt;null&gt; when unset.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("createLinkedNotebook_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",LinkedNotebook: ")
      ' The If guard avoids calling ToString on Nothing, which would throw.
      sb.Append(If(LinkedNotebook Is Nothing, "<null>", LinkedNotebook.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("createLinkedNotebook_args")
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
      ' The nested struct is written only when flagged and non-Nothing.
      If LinkedNotebook IsNot Nothing AndAlso __isset.linkedNotebook Then
        field.Name = "linkedNotebook"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        ' LinkedNotebook.Write emits the inner fields and the inner Stop, so the outer struct
        ' continues cleanly after it.
        LinkedNotebook.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of createLinkedNotebook: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class createLinkedNotebook_result
    Implements TBase

    ''' <summary>
    ''' Four flags: Success and three errors. Read can raise several at once if the stream holds
    ''' them, but Write sends at most one.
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
    ''' The LinkedNotebook returned in a success reply.
    ''' </summary>
    Private _success As Evernote.EDAM.Type.LinkedNotebook

    Public Property Success() As Evernote.EDAM.Type.LinkedNotebook
      Get
        Return _success
      End Get
      Set(ByVal value As Evernote.EDAM.Type.LinkedNotebook)
        __isset.success = True
        Me._success = value
      End Set
    End Property

    ''' <summary>
    ''' The user error, ID 1 in this record.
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

    ''' <summary>
    ''' The not-found error, which is ID 2 in this record.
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
    ''' The system error, ID 3 here. createNote_result uses IDs 2 and 3 the other way round, so the
    ''' mapping must be read per record.
    ''' </summary>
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
    ''' Reads whichever of the four fields the stream holds: ID 0 is the success value and IDs 1 to
    ''' 3 are the errors. Nothing here checks that only one arrived.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          ' The return value sits at ID 0, apart from the error IDs, which start at 1.
          Case 0
            If field.Type = TType.Struct Then
              Success = New Evernote.EDAM.Type.LinkedNotebook()
              Success.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              ' Each error is read into a new instance of its type, the same way a nested struct
              ' is.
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
    ''' Shows all four slots, with &lt;null&gt; for any not set. A failure reply reads as Success
    ''' &lt;null&gt; plus one filled error.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("createLinkedNotebook_result(")
      sb.Append("Success: ")
      sb.Append(If(Success Is Nothing, "<null>", Success.ToString()))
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
    ''' Writes a single field chosen by the first raised flag, in the order Success, user,
    ''' not-found, system, then Stop. For example, with Success and SystemException both flagged,
    ''' only Success is sent.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("createLinkedNotebook_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' When Success is flagged but Nothing, nothing is written and the error flags are never
      ' tested, so the reply goes out as an empty struct.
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
      ' Stop follows whichever branch ran, including none, so even an empty reply is a complete
      ' struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of createNote: AuthenticationToken, Note.
  ''' </summary>
  <Serializable()> _
  Public Class createNote_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and the Note.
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
    ''' The Note to send. It stays Nothing until assigned.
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
    ''' Takes the token from ID 1 and the Note from ID 2, which must arrive as a Struct. Anything
    ''' else is skipped.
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
              ' A fresh Note is built and fills itself from the stream before the loop reads the
              ' next header.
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
    ''' The note appears through its own ToString output, or as &lt;null&gt; when missing.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("createNote_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Note: ")
      sb.Append(If(Note Is Nothing, "<null>", Note.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("createNote_args")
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
      ' The Note goes out as field 2 through its own Write, and only if it is flagged and
      ' non-Nothing.
      If Note IsNot Nothing AndAlso __isset.note Then
        field.Name = "note"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        Note.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of createNote: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class createNote_result
    Implements TBase

    ''' <summary>
    ''' Four flags. This record lists the system error before the not-found error, and the IDs
    ''' follow that order.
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
    ''' The Note returned on success.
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

    ''' <summary>
    ''' The system error, ID 2 in this record.
    ''' </summary>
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
    ''' The not-found error, ID 3 in this record.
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
    ''' Reads up to four fields. The ID-to-error mapping here is 1 user, 2 system, 3 not found.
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
            ' ID 2 is the system error here, while in createLinkedNotebook_result ID 2 is the
            ' not-found error.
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("createNote_result(")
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
    ''' Writes only the first flagged slot, in the order Success, user, system, not found. The
    ''' ElseIf chain's order decides which one wins if several are flagged.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("createNote_result")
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
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of createNotebook: AuthenticationToken, Notebook.
  ''' </summary>
  <Serializable()> _
  Public Class createNotebook_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and the Notebook.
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
    ''' The Notebook to send, carried as a nested struct on the wire.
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
    ''' Reads the token from ID 1 and the Notebook from ID 2 as a Struct. Anything else is skipped.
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
            ' A Notebook sent with another wire type is skipped, so the record keeps Nothing and
            ' the flag stays False.
            If field.Type = TType.Struct Then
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("createNotebook_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Notebook: ")
      sb.Append(If(Notebook Is Nothing, "<null>", Notebook.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the token and the Notebook, each only when flagged and non-Nothing, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("createNotebook_args")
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
      ' Field 2 is declared as Struct type, and the Notebook then writes its own fields inside it.
      If Notebook IsNot Nothing AndAlso __isset.notebook Then
        field.Name = "notebook"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        Notebook.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of createNotebook: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class createNotebook_result
    Implements TBase

    ''' <summary>
    ''' Three flags. This reply has no not-found slot.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' The Notebook returned on success.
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

    ''' <summary>
    ''' Reads Success from ID 0 and the user and system errors from IDs 1 and 2. An ID 3 in the
    ''' stream falls into Case Else and is skipped.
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("createNotebook_result(")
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
    ''' Writes only the first flagged field, in the order Success, user error, system error.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("createNotebook_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' If no flag is raised, only Stop is written, and a reader gets back a record with every
      ' flag False.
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
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of createSearch: AuthenticationToken, Search.
  ''' </summary>
  <Serializable()> _
  Public Class createSearch_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and the SavedSearch.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public search As Boolean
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
    ''' Holds the SavedSearch struct to send.
    ''' </summary>
    Private _search As Evernote.EDAM.Type.SavedSearch

    Public Property Search() As Evernote.EDAM.Type.SavedSearch
      Get
        Return _search
      End Get
      Set(ByVal value As Evernote.EDAM.Type.SavedSearch)
        __isset.search = True
        Me._search = value
      End Set
    End Property

    ''' <summary>
    ''' The same two-field shape as createNote_args, with a SavedSearch at ID 2.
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
              ' Any earlier Search is replaced with a new instance read from the stream.
              Search = New Evernote.EDAM.Type.SavedSearch()
              Search.Read(iprot)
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("createSearch_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Search: ")
      sb.Append(If(Search Is Nothing, "<null>", Search.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("createSearch_args")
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
      ' Search goes out as struct field 2 through its own Write.
      If Search IsNot Nothing AndAlso __isset.search Then
        field.Name = "search"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        Search.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of createSearch: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class createSearch_result
    Implements TBase

    ''' <summary>
    ''' Three flags: success plus user and system errors.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' The SavedSearch returned on success.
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

    ''' <summary>
    ''' Reads ID 0 as a SavedSearch and IDs 1 and 2 as errors. A wrong type on ID 0 is skipped and
    ''' leaves Success unset.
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
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Prints the three slots, with &lt;null&gt; for unset ones.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("createSearch_result(")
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
    ''' At most one of the three fields is written, chosen in ElseIf order.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("createSearch_result")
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
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of createSharedNotebook: AuthenticationToken, SharedNotebook.
  ''' </summary>
  <Serializable()> _
  Public Class createSharedNotebook_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and the SharedNotebook.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public sharedNotebook As Boolean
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
    ''' The SharedNotebook struct to send.
    ''' </summary>
    Private _sharedNotebook As Evernote.EDAM.Type.SharedNotebook

    Public Property SharedNotebook() As Evernote.EDAM.Type.SharedNotebook
      Get
        Return _sharedNotebook
      End Get
      Set(ByVal value As Evernote.EDAM.Type.SharedNotebook)
        __isset.sharedNotebook = True
        Me._sharedNotebook = value
      End Set
    End Property

    ''' <summary>
    ''' Reads the token from ID 1 and the SharedNotebook from ID 2.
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
              ' A new instance is created each time, and it reads its own nested fields up to its
              ' own Stop.
              SharedNotebook = New Evernote.EDAM.Type.SharedNotebook()
              SharedNotebook.Read(iprot)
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("createSharedNotebook_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",SharedNotebook: ")
      sb.Append(If(SharedNotebook Is Nothing, "<null>", SharedNotebook.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("createSharedNotebook_args")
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
      ' The SharedNotebook is written at ID 2 when flagged and non-Nothing.
      If SharedNotebook IsNot Nothing AndAlso __isset.sharedNotebook Then
        field.Name = "sharedNotebook"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        SharedNotebook.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of createSharedNotebook: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class createSharedNotebook_result
    Implements TBase

    ''' <summary>
    ''' Four flags, with the same ID layout as createLinkedNotebook_result: not found at 2, system
    ''' at 3.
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
    ''' The SharedNotebook returned on success.
    ''' </summary>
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
    ''' The not-found error, ID 2 here.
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
    ''' The system error, ID 3 here.
    ''' </summary>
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
    ''' Reads up to four fields by ID. Reading does not enforce that only one is present.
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
          ' ID 2 is read as EDAMNotFoundException in this record.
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("createSharedNotebook_result(")
      sb.Append("Success: ")
      sb.Append(If(Success Is Nothing, "<null>", Success.ToString()))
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
    ''' Writes one field at most, in the order Success, user, not found, system.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("createSharedNotebook_result")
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
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of createTag: AuthenticationToken, Tag.
  ''' </summary>
  <Serializable()> _
  Public Class createTag_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and the Tag.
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
    ''' The Tag struct to send.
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
    ''' Reads the token from ID 1 and the Tag from ID 2.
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
              ' A new Tag fills itself from the nested struct in the stream.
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("createTag_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Tag: ")
      sb.Append(If(Tag Is Nothing, "<null>", Tag.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("createTag_args")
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
      ' The Tag goes out as struct field 2 when set.
      If Tag IsNot Nothing AndAlso __isset.tag Then
        field.Name = "tag"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        Tag.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of createTag: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class createTag_result
    Implements TBase

    ''' <summary>
    ''' Four flags, with system at 2 and not found at 3, like createNote_result.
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
    ''' The Tag returned on success.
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

    ''' <summary>
    ''' The system error, ID 2.
    ''' </summary>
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
    ''' The not-found error, ID 3.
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
    ''' Reads success and the three errors. A field absent from the stream leaves its flag False.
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("createTag_result(")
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
    ''' Writes the first flagged slot, in the order Success, user, system, not found.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("createTag_result")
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
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of deleteNote: AuthenticationToken, Guid.
  ''' </summary>
  <Serializable()> _
  Public Class deleteNote_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and the guid.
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
    ''' The guid string, carried as field 2.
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
    ''' Both fields are strings: the token at ID 1 and the guid at ID 2.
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
    ''' Both strings are printed as stored.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("deleteNote_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("deleteNote_args")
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
      ' The guid is sent as field 2 when set and non-Nothing.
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
  ''' Reply record of deleteNote: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class deleteNote_result
    Implements TBase

    ''' <summary>
    ''' Four flags. For an Integer Success the flag is the only sign that the value was given, since
    ''' 0 is also the default.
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
    ''' The Integer return value, which reads as 0 until set.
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
    ''' Reads ID 0 as an I32, then errors 1 to 3 as structs.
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
            ' The value is read only when the wire type is I32. Another type is skipped, and
            ' Success stays 0 with its flag False.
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
    ''' Success is appended as a number and never shows as &lt;null&gt;. An unset value prints 0.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("deleteNote_result(")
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

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("deleteNote_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' The Integer result has no Nothing test, so a flagged Success of 0 is sent. For example,
      ' Success = 0 writes field 0 with I32 value 0.
      If __isset.success Then
        field.Name = "Success"
        field.Type = TType.I32
        field.ID = 0
        oprot.WriteFieldBegin(field)
        ' The I32 sits between the field header and field end, like the strings in the request
        ' records.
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
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of emailNote: AuthenticationToken, Parameters.
  ''' </summary>
  <Serializable()> _
  Public Class emailNote_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and the NoteEmailParameters.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public parameters As Boolean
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
    ''' The NoteEmailParameters struct to send.
    ''' </summary>
    Private _parameters As NoteEmailParameters

    Public Property Parameters() As NoteEmailParameters
      Get
        Return _parameters
      End Get
      Set(ByVal value As NoteEmailParameters)
        __isset.parameters = True
        Me._parameters = value
      End Set
    End Property

    ''' <summary>
    ''' Reads the token from ID 1 and the parameters from ID 2 as a Struct.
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
              ' A new NoteEmailParameters reads its own fields from the stream.
              Parameters = New NoteEmailParameters()
              Parameters.Read(iprot)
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("emailNote_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Parameters: ")
      sb.Append(If(Parameters Is Nothing, "<null>", Parameters.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("emailNote_args")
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
      ' The parameters go out through their own Write as field 2.
      If Parameters IsNot Nothing AndAlso __isset.parameters Then
        field.Name = "parameters"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        Parameters.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of emailNote: one of its errors, or none.
  ''' </summary>
  <Serializable()> _
  Public Class emailNote_result
    Implements TBase

    ''' <summary>
    ''' Three error flags and no success flag, since the call has no return value.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public userException As Boolean
      Public notFoundException As Boolean
      Public systemException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' The user error, ID 1.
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

    ''' <summary>
    ''' The not-found error, ID 2.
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
    ''' The system error, ID 3.
    ''' </summary>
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
    ''' Reads only IDs 1 to 3. A field with ID 0, if one arrives, goes to Case Else and is skipped.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          ' There is no Case 0 here, unlike the other result records.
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
    ''' Shows three error slots, each &lt;null&gt; when absent. An all-&lt;null&gt; text stands for
    ''' a reply with no error.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("emailNote_result(")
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
    ''' Writes the first flagged error, in the order user, not found, system. With none flagged only
    ''' Stop is written, which is the plain success reply.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("emailNote_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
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
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of expungeInactiveNotes: AuthenticationToken.
  ''' </summary>
  <Serializable()> _
  Public Class expungeInactiveNotes_args
    Implements TBase

    ''' <summary>
    ''' A single flag, for the token.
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
    ''' Reads only field 1 as a String. Every other ID is skipped.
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
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Prints only the token.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("expungeInactiveNotes_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("expungeInactiveNotes_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Sends the token if set. Otherwise the output is an empty struct holding just Stop.
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of expungeInactiveNotes: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class expungeInactiveNotes_result
    Implements TBase

    ''' <summary>
    ''' Three flags: success, user error and system error. There is no not-found slot.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' The Integer return value, 0 until set.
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

    ''' <summary>
    ''' Reads ID 0 as an I32 and IDs 1 and 2 as errors.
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
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' The Integer prints as a number even when unset.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("expungeInactiveNotes_result(")
      sb.Append("Success: ")
      sb.Append(Success)
      sb.Append(",UserException: ")
      sb.Append(If(UserException Is Nothing, "<null>", UserException.ToString()))
      sb.Append(",SystemException: ")
      sb.Append(If(SystemException Is Nothing, "<null>", SystemException.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("expungeInactiveNotes_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' Success is written on its flag alone, so a flagged 0 is sent.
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
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of expungeLinkedNotebook: AuthenticationToken, Guid.
  ''' </summary>
  <Serializable()> _
  Public Class expungeLinkedNotebook_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and the guid.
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
    ''' The guid string at ID 2.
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
    ''' Same layout as deleteNote_args: two strings at IDs 1 and 2.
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("expungeLinkedNotebook_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes whichever strings are present, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("expungeLinkedNotebook_args")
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
      ' The guid is written only when set and non-Nothing.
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

  Partial Public Class expungeNotes_args

    ''' <summary>
    ''' Two flags, for the token and the NoteGuids list.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public noteGuids As Boolean
    End Structure

    ''' <summary>
    ''' Setting the token raises its flag even for Nothing, and Write then skips that Nothing.
    ''' </summary>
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
    ''' The getter returns the stored List itself, so a caller's changes to that List before Write
    ''' are what gets sent.
    ''' </summary>
    Public Property NoteGuids() As List(Of String)
      Get
        Return _noteGuids
      End Get
      Set(ByVal value As List(Of String))
        ' Assigning a List, even an empty one, marks the field present. An empty list is then sent
        ' with a count of 0.
        __isset.noteGuids = True
        Me._noteGuids = value
      End Set
    End Property

    ''' <summary>
    ''' Writes the token and the guid list, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("expungeNotes_args")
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
      ' The list is written only when flagged and non-Nothing. Nothing with the flag set sends no
      ' field 2.
      If NoteGuids IsNot Nothing AndAlso __isset.noteGuids Then
        field.Name = "noteGuids"
        field.Type = TType.List
        field.ID = 2
        oprot.WriteFieldBegin(field)
        ' The list header carries element type String and the Count taken at this moment. For
        ' three guids it says String, 3, followed by the three strings.
        oprot.WriteListBegin(New TList(TType.String, NoteGuids.Count))
        ' Elements go out in List order. Changing the List while this loop runs makes For Each
        ' throw.
        For Each _iter62 As String In NoteGuids
          oprot.WriteString(_iter62)
        Next
        ' Closes the list before the field end, the same bracketing that
        ' expungeSharedNotebooks_args.Read follows when reading a list.
        oprot.WriteListEnd()
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of expungeNotes: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class expungeNotes_result
    Implements TBase

    ''' <summary>
    ''' Four flags, with system at 2 and not found at 3.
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
    ''' The Integer return value.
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
    ''' Reads ID 0 as an I32 and three error structs.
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
            ' Any wire type other than I32 for ID 0 is skipped, leaving Success at 0 and
            ' unflagged.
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
    ''' Prints the number and three error slots.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("expungeNotes_result(")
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

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("expungeNotes_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' The Integer success is written on its flag, even when it is 0.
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
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of expungeSearch: AuthenticationToken, Guid.
  ''' </summary>
  <Serializable()> _
  Public Class expungeSearch_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and the guid.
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
    ''' The guid string.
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
    ''' Two strings at IDs 1 and 2. Mismatched types are skipped.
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("expungeSearch_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("expungeSearch_args")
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
      ' The guid is field 2, written only when set and non-Nothing.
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
  ''' Reply record of expungeSearch: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class expungeSearch_result
    Implements TBase

    ''' <summary>
    ''' Four flags, with system at 2 and not found at 3.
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
    ''' The Integer result, 0 until set.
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
    ''' Reads ID 0 as an I32 and IDs 1 to 3 as errors.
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("expungeSearch_result(")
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
    ''' Only the first flagged slot is sent.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("expungeSearch_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' There is no Nothing check for the Integer, so the flag alone decides.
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
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of expungeSharedNotebooks: AuthenticationToken, SharedNotebookIds.
  ''' </summary>
  <Serializable()> _
  Public Class expungeSharedNotebooks_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and the ID list.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public sharedNotebookIds As Boolean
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
    ''' The list of Long IDs. It stays Nothing until set or read.
    ''' </summary>
    Private _sharedNotebookIds As List(Of Long)

    Public Property SharedNotebookIds() As List(Of Long)
      Get
        Return _sharedNotebookIds
      End Get
      Set(ByVal value As List(Of Long))
        __isset.sharedNotebookIds = True
        Me._sharedNotebookIds = value
      End Set
    End Property

    ''' <summary>
    ''' Reads the token and a list of I64 values.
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
            ' The list is read only when field 2 arrives as a List. Other types are skipped.
            If field.Type = TType.List Then
              ' A new List replaces any earlier one, and its flag is raised before any element is
              ' read.
              SharedNotebookIds = New List(Of Long)()
              ' The header gives the element count. For a count of 0 the loop runs 0 To -1 and
              ' adds nothing, leaving an empty list.
              Dim _list63 As TList = iprot.ReadListBegin()
              ' Runs exactly Count times. A header count of 3 gives indices 0, 1 and 2.
              For _i63 As Integer = 0 To _list63.Count - 1
                Dim _elem63 As Long
                ' Each element is read as an I64 without checking the element type in the header.
                _elem63 = iprot.ReadI64()
                ' Elements are added in stream order.
                SharedNotebookIds.Add(_elem63)
              Next
              ' Closes the list before the field end.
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
    ''' The list is not expanded: StringBuilder.Append(Object) calls the List's ToString, which
    ''' gives its type name, not the IDs. Nothing adds no text.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("expungeSharedNotebooks_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",SharedNotebookIds: ")
      sb.Append(CType(SharedNotebookIds, Object))
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("expungeSharedNotebooks_args")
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
      ' Written only when flagged and non-Nothing.
      If SharedNotebookIds IsNot Nothing AndAlso __isset.sharedNotebookIds Then
        field.Name = "sharedNotebookIds"
        field.Type = TType.List
        field.ID = 2
        oprot.WriteFieldBegin(field)
        ' A header of element type I64 and the Count. Two IDs give I64, 2, followed by the two I64
        ' values.
        oprot.WriteListBegin(New TList(TType.I64, SharedNotebookIds.Count))
        ' Each Long goes out in List order.
        For Each _iter64 As Long In SharedNotebookIds
          oprot.WriteI64(_iter64)
        Next
        oprot.WriteListEnd()
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of expungeSharedNotebooks: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class expungeSharedNotebooks_result
    Implements TBase

    ''' <summary>
    ''' Four flags. Here not found is ID 2 and system is ID 3.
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
    ''' The Integer result.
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

    ''' <summary>
    ''' The not-found error at ID 2.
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
    ''' The system error at ID 3.
    ''' </summary>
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
    ''' Reads the I32 success and the errors.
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
          ' ID 2 is the not-found error in this record.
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("expungeSharedNotebooks_result(")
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
    ''' Order: Success, user, not found, system.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("expungeSharedNotebooks_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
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
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of expungeTag: AuthenticationToken, Guid.
  ''' </summary>
  <Serializable()> _
  Public Class expungeTag_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and the guid.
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
    ''' Two strings at IDs 1 and 2.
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("expungeTag_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("expungeTag_args")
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
      ' The guid is field 2.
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
  ''' Reply record of expungeTag: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class expungeTag_result
    Implements TBase

    ''' <summary>
    ''' Four flags, with system at 2 and not found at 3.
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
    ''' The Integer result.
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
    ''' Reads the success I32 and the errors by ID.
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("expungeTag_result(")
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
    ''' Writes the first flagged slot.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("expungeTag_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' A flagged Integer is always written, whatever its value.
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
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of findNoteCounts: AuthenticationToken, Filter, WithTrash.
  ''' </summary>
  <Serializable()> _
  Public Class findNoteCounts_args
    Implements TBase

    ''' <summary>
    ''' Three flags. The one for WithTrash is what tells an explicit False from an unset value.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public filter As Boolean
      Public withTrash As Boolean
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
    ''' The NoteFilter struct.
    ''' </summary>
    Private _filter As NoteFilter

    Public Property Filter() As NoteFilter
      Get
        Return _filter
      End Get
      Set(ByVal value As NoteFilter)
        __isset.filter = True
        Me._filter = value
      End Set
    End Property

    ''' <summary>
    ''' A Boolean, False by default.
    ''' </summary>
    Private _withTrash As Boolean

    Public Property WithTrash() As Boolean
      Get
        Return _withTrash
      End Get
      Set(ByVal value As Boolean)
        __isset.withTrash = True
        Me._withTrash = value
      End Set
    End Property

    ''' <summary>
    ''' Reads the token from 1, the filter from 2 as a Struct, and WithTrash from 3 as a Bool.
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
              Filter = New NoteFilter()
              Filter.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            ' A Bool field 3 sets WithTrash and its flag. Any other type leaves it False and
            ' unflagged.
            If field.Type = TType.Bool Then
              WithTrash = iprot.ReadBool()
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
    ''' WithTrash is appended as True or False even when unset.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("findNoteCounts_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Filter: ")
      sb.Append(If(Filter Is Nothing, "<null>", Filter.ToString()))
      sb.Append(",WithTrash: ")
      sb.Append(WithTrash)
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("findNoteCounts_args")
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
      If Filter IsNot Nothing AndAlso __isset.filter Then
        field.Name = "filter"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        Filter.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      ' For this value-type field only the flag is checked. Setting WithTrash to False writes a
      ' Bool field 3 holding False, while never setting it writes nothing.
      If __isset.withTrash Then
        field.Name = "withTrash"
        field.Type = TType.Bool
        field.ID = 3
        oprot.WriteFieldBegin(field)
        oprot.WriteBool(WithTrash)
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of findNoteCounts: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class findNoteCounts_result
    Implements TBase

    ''' <summary>
    ''' Four flags, with system at 2 and not found at 3.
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
    ''' The NoteCollectionCounts struct returned on success.
    ''' </summary>
    Private _success As NoteCollectionCounts

    Public Property Success() As NoteCollectionCounts
      Get
        Return _success
      End Get
      Set(ByVal value As NoteCollectionCounts)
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
    ''' ID 0 must arrive as a Struct to be read as the counts.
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
              ' A new instance reads the nested counts from the stream.
              Success = New NoteCollectionCounts()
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("findNoteCounts_result(")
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
    ''' Writes the first flagged field, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("findNoteCounts_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        ' A flagged but Nothing Success writes no field at all.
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
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of findNoteOffset: AuthenticationToken, Filter, Guid.
  ''' </summary>
  <Serializable()> _
  Public Class findNoteOffset_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token, the filter and the guid.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public filter As Boolean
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
    ''' The NoteFilter struct.
    ''' </summary>
    Private _filter As NoteFilter

    Public Property Filter() As NoteFilter
      Get
        Return _filter
      End Get
      Set(ByVal value As NoteFilter)
        __isset.filter = True
        Me._filter = value
      End Set
    End Property

    ''' <summary>
    ''' The guid string, at ID 3 after the filter.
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
    ''' Reads a string, a struct and a string, in ID order.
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
              Filter = New NoteFilter()
              Filter.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' The guid comes from ID 3.
          Case 3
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("findNoteOffset_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Filter: ")
      sb.Append(If(Filter Is Nothing, "<null>", Filter.ToString()))
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("findNoteOffset_args")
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
      If Filter IsNot Nothing AndAlso __isset.filter Then
        field.Name = "filter"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        Filter.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      ' The guid is the third field.
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 3
        oprot.WriteFieldBegin(field)
        oprot.WriteString(Guid)
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of findNoteOffset: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class findNoteOffset_result
    Implements TBase

    ''' <summary>
    ''' Four flags.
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
    ''' The Integer result.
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
    ''' Reads the success I32 and the errors.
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
    ''' Prints the number, 0 when unset.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("findNoteOffset_result(")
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

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("findNoteOffset_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' The flag alone decides whether Success is written.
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
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of findNotes: AuthenticationToken, Filter, Offset, MaxNotes.
  ''' </summary>
  <Serializable()> _
  Public Class findNotes_args
    Implements TBase

    ''' <summary>
    ''' Four flags. The two Integer ones are the only record of whether Offset and MaxNotes were
    ''' assigned.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public filter As Boolean
      Public offset As Boolean
      Public maxNotes As Boolean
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

    Private _filter As NoteFilter

    Public Property Filter() As NoteFilter
      Get
        Return _filter
      End Get
      Set(ByVal value As NoteFilter)
        __isset.filter = True
        Me._filter = value
      End Set
    End Property

    ''' <summary>
    ''' Offset, 0 by default.
    ''' </summary>
    Private _offset As Integer

    Public Property Offset() As Integer
      Get
        Return _offset
      End Get
      Set(ByVal value As Integer)
        __isset.offset = True
        Me._offset = value
      End Set
    End Property

    ''' <summary>
    ''' MaxNotes, 0 by default.
    ''' </summary>
    Private _maxNotes As Integer

    Public Property MaxNotes() As Integer
      Get
        Return _maxNotes
      End Get
      Set(ByVal value As Integer)
        __isset.maxNotes = True
        Me._maxNotes = value
      End Set
    End Property

    ''' <summary>
    ''' Reads the token from 1, the filter from 2, Offset from 3 and MaxNotes from 4.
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
              Filter = New NoteFilter()
              Filter.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            ' Offset is read only as an I32.
            If field.Type = TType.I32 Then
              Offset = iprot.ReadI32()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 4
            ' MaxNotes is read only as an I32.
            If field.Type = TType.I32 Then
              MaxNotes = iprot.ReadI32()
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
    ''' Both Integers are printed, 0 when unset.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("findNotes_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Filter: ")
      sb.Append(If(Filter Is Nothing, "<null>", Filter.ToString()))
      sb.Append(",Offset: ")
      sb.Append(Offset)
      sb.Append(",MaxNotes: ")
      sb.Append(MaxNotes)
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("findNotes_args")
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
      If Filter IsNot Nothing AndAlso __isset.filter Then
        field.Name = "filter"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        Filter.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      ' The Integers are written on their flags alone. Setting Offset to 0 and MaxNotes to 50
      ' gives I32 field 3 = 0 and field 4 = 50, while leaving Offset unset drops field 3.
      If __isset.offset Then
        field.Name = "offset"
        field.Type = TType.I32
        field.ID = 3
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(Offset)
        oprot.WriteFieldEnd()
      End If
      ' MaxNotes is field 4.
      If __isset.maxNotes Then
        field.Name = "maxNotes"
        field.Type = TType.I32
        field.ID = 4
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(MaxNotes)
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of findNotes: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class findNotes_result
    Implements TBase

    ''' <summary>
    ''' Four flags.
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
    ''' The NoteList returned on success.
    ''' </summary>
    Private _success As NoteList

    Public Property Success() As NoteList
      Get
        Return _success
      End Get
      Set(ByVal value As NoteList)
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
    ''' Reads the success struct and the errors.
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
              ' A new NoteList reads its nested fields.
              Success = New NoteList()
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("findNotes_result(")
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
    ''' Writes the first flagged field.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("findNotes_result")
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
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of findNotesMetadata: AuthenticationToken, Filter, Offset, MaxNotes, ResultSpec.
  ''' </summary>
  <Serializable()> _
  Public Class findNotesMetadata_args
    Implements TBase

    ''' <summary>
    ''' Five flags.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public filter As Boolean
      Public offset As Boolean
      Public maxNotes As Boolean
      Public resultSpec As Boolean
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

    Private _filter As NoteFilter

    Public Property Filter() As NoteFilter
      Get
        Return _filter
      End Get
      Set(ByVal value As NoteFilter)
        __isset.filter = True
        Me._filter = value
      End Set
    End Property

    Private _offset As Integer

    Public Property Offset() As Integer
      Get
        Return _offset
      End Get
      Set(ByVal value As Integer)
        __isset.offset = True
        Me._offset = value
      End Set
    End Property

    Private _maxNotes As Integer

    Public Property MaxNotes() As Integer
      Get
        Return _maxNotes
      End Get
      Set(ByVal value As Integer)
        __isset.maxNotes = True
        Me._maxNotes = value
      End Set
    End Property

    ''' <summary>
    ''' The NotesMetadataResultSpec struct, field 5.
    ''' </summary>
    Private _resultSpec As NotesMetadataResultSpec

    Public Property ResultSpec() As NotesMetadataResultSpec
      Get
        Return _resultSpec
      End Get
      Set(ByVal value As NotesMetadataResultSpec)
        __isset.resultSpec = True
        Me._resultSpec = value
      End Set
    End Property

    ''' <summary>
    ''' Reads five fields by ID.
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
              Filter = New NoteFilter()
              Filter.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.I32 Then
              Offset = iprot.ReadI32()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 4
            If field.Type = TType.I32 Then
              MaxNotes = iprot.ReadI32()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 5
            ' The struct at ID 5.
            If field.Type = TType.Struct Then
              ResultSpec = New NotesMetadataResultSpec()
              ResultSpec.Read(iprot)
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
    ''' Prints all five values.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("findNotesMetadata_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Filter: ")
      sb.Append(If(Filter Is Nothing, "<null>", Filter.ToString()))
      sb.Append(",Offset: ")
      sb.Append(Offset)
      sb.Append(",MaxNotes: ")
      sb.Append(MaxNotes)
      sb.Append(",ResultSpec: ")
      sb.Append(If(ResultSpec Is Nothing, "<null>", ResultSpec.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("findNotesMetadata_args")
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
      If Filter IsNot Nothing AndAlso __isset.filter Then
        field.Name = "filter"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        Filter.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      ' Offset is written on its flag.
      If __isset.offset Then
        field.Name = "offset"
        field.Type = TType.I32
        field.ID = 3
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(Offset)
        oprot.WriteFieldEnd()
      End If
      If __isset.maxNotes Then
        field.Name = "maxNotes"
        field.Type = TType.I32
        field.ID = 4
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(MaxNotes)
        oprot.WriteFieldEnd()
      End If
      ' ResultSpec is written as field 5 only when non-Nothing and flagged.
      If ResultSpec IsNot Nothing AndAlso __isset.resultSpec Then
        field.Name = "resultSpec"
        field.Type = TType.Struct
        field.ID = 5
        oprot.WriteFieldBegin(field)
        ResultSpec.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of findNotesMetadata: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class findNotesMetadata_result
    Implements TBase

    ''' <summary>
    ''' Four flags.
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
    ''' The NotesMetadataList returned on success.
    ''' </summary>
    Private _success As NotesMetadataList

    Public Property Success() As NotesMetadataList
      Get
        Return _success
      End Get
      Set(ByVal value As NotesMetadataList)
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
    ''' Reads the success struct and the errors.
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
              Success = New NotesMetadataList()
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("findNotesMetadata_result(")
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
    ''' Writes the first flagged field.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("findNotesMetadata_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        ' A Nothing Success writes nothing.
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
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of findRelated: AuthenticationToken, Query, ResultSpec.
  ''' </summary>
  <Serializable()> _
  Public Class findRelated_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token, the query and the result spec.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public query As Boolean
      Public resultSpec As Boolean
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
    ''' The RelatedQuery struct.
    ''' </summary>
    Private _query As RelatedQuery

    Public Property Query() As RelatedQuery
      Get
        Return _query
      End Get
      Set(ByVal value As RelatedQuery)
        __isset.query = True
        Me._query = value
      End Set
    End Property

    ''' <summary>
    ''' The RelatedResultSpec struct.
    ''' </summary>
    Private _resultSpec As RelatedResultSpec

    Public Property ResultSpec() As RelatedResultSpec
      Get
        Return _resultSpec
      End Get
      Set(ByVal value As RelatedResultSpec)
        __isset.resultSpec = True
        Me._resultSpec = value
      End Set
    End Property

    ''' <summary>
    ''' Reads the token and two structs.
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
              Query = New RelatedQuery()
              Query.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            ' The result spec is read from ID 3.
            If field.Type = TType.Struct Then
              ResultSpec = New RelatedResultSpec()
              ResultSpec.Read(iprot)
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("findRelated_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Query: ")
      sb.Append(If(Query Is Nothing, "<null>", Query.ToString()))
      sb.Append(",ResultSpec: ")
      sb.Append(If(ResultSpec Is Nothing, "<null>", ResultSpec.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the present fields, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("findRelated_args")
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
      If Query IsNot Nothing AndAlso __isset.query Then
        field.Name = "query"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        Query.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      ' The ResultSpec is field 3.
      If ResultSpec IsNot Nothing AndAlso __isset.resultSpec Then
        field.Name = "resultSpec"
        field.Type = TType.Struct
        field.ID = 3
        oprot.WriteFieldBegin(field)
        ResultSpec.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of findRelated: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class findRelated_result
    Implements TBase

    ''' <summary>
    ''' Four flags.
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
    ''' The RelatedResult returned on success.
    ''' </summary>
    Private _success As RelatedResult

    Public Property Success() As RelatedResult
      Get
        Return _success
      End Get
      Set(ByVal value As RelatedResult)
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
    ''' Reads the success struct and the errors.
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
              Success = New RelatedResult()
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("findRelated_result(")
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
    ''' Writes the first flagged field.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("findRelated_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' A flagged Nothing Success sends no field.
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
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getDefaultNotebook: AuthenticationToken.
  ''' </summary>
  <Serializable()> _
  Public Class getDefaultNotebook_args
    Implements TBase

    ''' <summary>
    ''' One flag, for the token.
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
    ''' Reads only the token.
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
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getDefaultNotebook_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the token if set, then Stop.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getDefaultNotebook_args")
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
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Reply record of getDefaultNotebook: its result or one of its errors.
  ''' </summary>
  <Serializable()> _
  Public Class getDefaultNotebook_result
    Implements TBase

    ''' <summary>
    ''' Three flags.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
    End Structure

    Public __isset As Isset

    ''' <summary>
    ''' The Notebook returned on success.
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

    ''' <summary>
    ''' Reads the success struct and two errors.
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

    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getDefaultNotebook_result(")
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
    ''' Writes the first flagged field.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getDefaultNotebook_result")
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
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

  ''' <summary>
  ''' Request record of getFilteredSyncChunk: AuthenticationToken, AfterUSN, MaxEntries, Filter.
  ''' </summary>
  <Serializable()> _
  Public Class getFilteredSyncChunk_args
    Implements TBase

    ''' <summary>
    ''' Four flags.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public afterUSN As Boolean
      Public maxEntries As Boolean
      Public filter As Boolean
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
    ''' AfterUSN, 0 by default.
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
    ''' MaxEntries, 0 by default.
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
    ''' The SyncChunkFilter struct.
    ''' </summary>
    Private _filter As SyncChunkFilter

    Public Property Filter() As SyncChunkFilter
      Get
        Return _filter
      End Get
      Set(ByVal value As SyncChunkFilter)
        __isset.filter = True
        Me._filter = value
      End Set
    End Property

    ''' <summary>
    ''' Reads the token from 1, AfterUSN from 2, MaxEntries from 3 and the filter from 4.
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
            ' AfterUSN is read only as an I32.
            If field.Type = TType.I32 Then
              AfterUSN = iprot.ReadI32()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            ' MaxEntries is read only as an I32.
            If field.Type = TType.I32 Then
              MaxEntries = iprot.ReadI32()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 4
            ' The filter is read only as a Struct.
            If field.Type = TType.Struct Then
              Filter = New SyncChunkFilter()
              Filter.Read(iprot)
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
    ''' Prints all four values.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getFilteredSyncChunk_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",AfterUSN: ")
      sb.Append(AfterUSN)
      sb.Append(",MaxEntries: ")
      sb.Append(MaxEntries)
      sb.Append(",Filter: ")
      sb.Append(If(Filter Is Nothing, "<null>", Filter.ToString()))
      sb.Append(")")
      Return sb.ToString()
    End Function

    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getFilteredSyncChunk_args")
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
      ' AfterUSN is written on its flag alone.
      If __isset.afterUSN Then
        field.Name = "afterUSN"
        field.Type = TType.I32
        field.ID = 2
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(AfterUSN)
        oprot.WriteFieldEnd()
      End If
      ' MaxEntries is written on its flag alone.
      If __isset.maxEntries Then
        field.Name = "maxEntries"
        field.Type = TType.I32
        field.ID = 3
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(MaxEntries)
        oprot.WriteFieldEnd()
      End If
      ' The filter is written as field 4.
      If Filter IsNot Nothing AndAlso __isset.filter Then
        field.Name = "filter"
        field.Type = TType.Struct
        field.ID = 4
        oprot.WriteFieldBegin(field)
        Filter.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      ' Stop ends the struct.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub
  End Class

End Class
