' Serialises and deserialises the request and reply records for the note store's expunge calls
' over a Thrift TProtocol. Argument records carry an authentication token plus either a guid or a
' list of guids. Result records carry an integer success value or one of three EDAM exceptions.
' Each record pairs its private fields with an Isset structure whose flags the property setters
' raise, and Write checks those flags to decide which fields go onto the wire. Read loops over
' incoming fields by numeric ID until the stop marker and skips unknown IDs or wrong wire types. A
' caller either sets properties and then calls Write, or creates an empty record and calls Read.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Text
Imports Fenmelix.EvernoteConnect.Thrift
Imports Fenmelix.EvernoteConnect.Thrift.Collections
Imports Fenmelix.EvernoteConnect.Thrift.Protocol
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Limits
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Error


Partial Public Class NoteStore

  Partial Public Class expungeLinkedNotebook_result
    Implements TBase

    ''' <summary>
    ''' Each flag records whether its property has been assigned. A setter raises its flag even when
    ''' the assigned value is Nothing, and no code in this class lowers a flag again.
    ''' </summary>
    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public notFoundException As Boolean
      Public systemException As Boolean
    End Structure
    ''' <summary>
    ''' This is a public field, so callers can inspect or reset the flags directly. Write chooses
    ''' what to emit from these flags, not from the values alone.
    ''' </summary>
    Public __isset As Isset

    Private _notFoundException As EDAMNotFoundException
    Public Property NotFoundException() As EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(ByVal value As EDAMNotFoundException)
        ' The flag is raised before the value is stored, so assigning Nothing still marks the
        ' field as set.
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property

    Private _success As Integer
    ''' <summary>
    ''' Success is an Integer and can never be Nothing. Only __isset.success tells an assigned 0
    ''' apart from the default 0.
    ''' </summary>
    Public Property Success() As Integer
      Get
        Return _success
      End Get
      Set(ByVal value As Integer)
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
    ''' Fills the record from iprot, which must be positioned at the start of a struct. Fields may
    ''' arrive in any order. Each ID is matched against its expected wire type, and a mismatch is
    ''' skipped so the stream stays aligned for the next field. Earlier values and flags are not
    ''' cleared, so a reused instance keeps anything the stream does not overwrite.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        Dim field As TField = iprot.ReadFieldBegin()
        ' A Stop field has no ID or body and ends the struct, so the loop exits before
        ' ReadFieldEnd.
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          ' ID 0 holds the call's integer return value. IDs 1 to 3 hold the exceptions.
          Case 0
            If field.Type = TType.I32 Then
              Success = iprot.ReadI32()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              ' The new instance is assigned through the property first, which raises the flag,
              ' and only then reads its own nested struct body from the same protocol.
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' In this record, ID 2 holds the not-found exception and ID 3 the system exception. The
          ' two result records below use the opposite pairing, so each class's Read and Write must
          ' keep its own numbering.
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
          ' Unknown IDs are skipped as a whole value of their wire type. This lets a reply
          ' containing extra fields still be read.
          Case Else
            TProtocolUtil.Skip(iprot, field.Type)
        End Select
        ' ReadFieldEnd runs after every non-stop field, including skipped ones, to keep field
        ' framing balanced.
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Prints all four members whatever their flags say. An unassigned Success shows as 0, and a
    ''' Nothing exception shows as &lt;null&gt;.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("expungeLinkedNotebook_result(")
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
    ''' Writes at most one field. The first raised flag wins, in the order success, user, not-found,
    ''' system. For example, if Success is set to 5 and UserException is also assigned, only ID 0
    ''' with value 5 is written.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("expungeLinkedNotebook_result")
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
        ' If a flag is raised but the value is Nothing, no field is written and the struct carries
        ' only the stop marker.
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
      ' The stop marker is always written, so the reader's field loop has an end even when no
      ' field was emitted.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub

  End Class

  ''' <summary>
  ''' Request record for expunging one note. The token travels as ID 1 and the guid as ID 2, both as
  ''' strings.
  ''' </summary>
  <Serializable()> _
  Public Class expungeNote_args
    Implements TBase

    <Serializable()> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
    End Structure
    ''' <summary>
    ''' Flags are raised by the two setters and checked by Write together with a null test.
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
    ''' Mirrors Write: ID 1 and ID 2 must both be strings, and anything else is skipped without
    ''' raising a flag.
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
    ''' StringBuilder.Append of a Nothing string appends nothing, so an unset record renders as
    ''' expungeNote_args(AuthenticationToken: ,Guid: ).
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("expungeNote_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Unlike the result records, each field is written independently, so both may appear in one
    ''' struct.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("expungeNote_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      ' A field is written only when its flag is raised and its value is not Nothing. If Guid was
      ' assigned Nothing, the flag is true but the guid field is still omitted.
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
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub

  End Class

  ''' <summary>
  ''' Reply record for expunging one note. Its shape matches the linked-notebook result, except that
  ''' ID 2 is the system exception and ID 3 the not-found exception.
  ''' </summary>
  <Serializable()> _
  Public Class expungeNote_result
    Implements TBase

    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure
    ''' <summary>
    ''' The flag for each member is raised by its setter, including during Read, and drives which
    ''' single field Write emits.
    ''' </summary>
    Public __isset As Isset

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
    ''' Uses the same loop as the other Reads. Every matched field goes through its property, so a
    ''' read record can be written back out with the same single field.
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
          ' ID 2 is parsed as EDAMSystemException here. Feeding this reader a stream written with
          ' the linked-notebook numbering would put a not-found struct into the wrong type's Read.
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
    ''' Member order in the text follows the ID order 0 to 3 of this record.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("expungeNote_result(")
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
    ''' Uses the same one-field rule as the other result Write, with priority success, user, system,
    ''' not-found.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("expungeNote_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()

      ' Success takes precedence over any raised exception flag, so a record with both set
      ' serialises as a normal return.
      If __isset.success Then
        field.Name = "Success"
        field.Type = TType.I32
        field.ID = 0
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(Success)
        oprot.WriteFieldEnd()
      ElseIf __isset.userException Then
        ' A raised user flag paired with a Nothing value writes no field and does not fall through
        ' to the later exception branches.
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
  ''' Request record for expunging a notebook. It uses the same wire layout as expungeNote_args:
  ''' token at ID 1, guid at ID 2.
  ''' </summary>
  <Serializable()> _
  Public Class expungeNotebook_args
    Implements TBase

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
    ''' Both IDs must arrive as strings. A value of another type is skipped and leaves its property
    ''' and flag untouched.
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
      Dim sb As StringBuilder = New StringBuilder("expungeNotebook_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Each field is emitted only if it was both assigned and not Nothing. An empty record produces
    ''' just the struct frame and the stop marker.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("expungeNotebook_args")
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
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub

  End Class

  ''' <summary>
  ''' Reply record for expunging a notebook. It uses the same ID numbering and write priority as
  ''' expungeNote_result.
  ''' </summary>
  <Serializable()> _
  Public Class expungeNotebook_result
    Implements TBase

    <Serializable()> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure
    Public __isset As Isset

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
    ''' Field IDs 0 to 3 map to success, user, system and not-found, matching this class's Write.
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
      Dim sb As StringBuilder = New StringBuilder("expungeNotebook_result(")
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
    ''' Emits only the highest-priority assigned member, so a reply never carries both a result and
    ''' an exception.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("expungeNotebook_result")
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

  <Serializable()> _
  Partial Public Class expungeNotes_args
    Implements TBase

    ''' <summary>
    ''' Flags for the token and guid list, raised when Read assigns them through their properties.
    ''' </summary>
    Public __isset As Isset

    Private _authenticationToken As String

    ''' <summary>
    ''' Holds the guids to expunge, in the order they arrived on the wire.
    ''' </summary>
    Private _noteGuids As List(Of String)

    ''' <summary>
    ''' Reads the token from ID 1 and a list of guids from ID 2. Any other ID or wire type is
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
          Case 1
            If field.Type = TType.String Then
              AuthenticationToken = iprot.ReadString()
            Else
              TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.List Then
              ' A fresh list replaces any earlier one instead of extending it, so if ID 2 appears
              ' twice only the last list is kept.
              NoteGuids = New List(Of String)
              ' The list header supplies the element count. Its element type is not consulted, and
              ' each element is read as a string.
              Dim guidList As TList = iprot.ReadListBegin()
              ' A count of 0 gives the range 0 To -1, so the loop body never runs and NoteGuids
              ' ends up as an empty list rather than Nothing. A count of 3 reads elements at i =
              ' 0, 1 and 2.
              For i As Integer = 0 To guidList.Count - 1
                Dim elem As String
                elem = Nothing
                elem = iprot.ReadString()
                NoteGuids.Add(elem)
              Next
              ' ReadListEnd must pair with ReadListBegin before ReadFieldEnd closes the field.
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
    ''' A Nothing token or list appends nothing after its label.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("expungeNotes_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",NoteGuids: ")
      ' Append(Object) calls the list's ToString, which for a .NET List gives its type name rather
      ' than the guids it contains.
      sb.Append(NoteGuids)
      sb.Append(")")
      Return sb.ToString()
    End Function

  End Class

End Class
