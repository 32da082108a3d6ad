' Holds the Thrift message types for the note store's update calls. The argument structs carry
' what a client sends to update a resource, a saved search or a shared notebook. The result
' structs carry back either an integer update sequence number or one of three exception kinds, for
' the notebook, resource and search updates. Each type keeps a public Isset structure whose flags
' are raised by the property setters, and Write reads those flags to decide which fields go on the
' wire. Read walks fields until a Stop marker, dispatching on field ID and wire type and skipping
' anything unexpected. The result types emit at most one field, taken from the first raised flag
' in the order success, user, system, not-found.
Imports System.Text
Imports Fenmelix.EvernoteConnect.Thrift.Protocol

Partial Public Class NoteStore

  Partial Public Class updateNotebook_result
    Implements TBase
    ''' <summary>
    ''' Records which members were assigned through their setters. As a value-type field of the
    ''' class, it starts with every flag False. Write tests these flags rather than the values, so
    ''' an integer Success of 0 is still written once it is flagged.
    ''' </summary>
    <Serializable>
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    ''' <summary>
    ''' Backing field for the exception that arrives under field ID 3. It stays Nothing until Read
    ''' sees a struct under that ID or a caller assigns the property.
    ''' </summary>
    Private _notFoundException As Evernote.EDAM.Error.EDAMNotFoundException

    Public Property NotFoundException() As Evernote.EDAM.Error.EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(value As Evernote.EDAM.Error.EDAMNotFoundException)
        ' The flag is raised before the value is stored, so even assigning Nothing counts as set.
        ' Write can then select this branch yet emit nothing, because of its null check.
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property


    ''' <summary>
    ''' Integer result carried under field ID 0. Because it is a value type, only __isset.success
    ''' tells a received 0 apart from a value that never arrived.
    ''' </summary>
    Private _success As Integer

    ''' <summary>
    ''' Returns the USN assigned to this change to the notebook.
    ''' In other words, the current high-water mark for the account.
    ''' </summary>
    Public Property Success() As Integer
      Get
        Return _success
      End Get
      Set(value As Integer)
        ' Setting Success flags it, and Write checks this flag first. From then on Write sends
        ' only the success field and ignores every exception, even ones assigned later.
        __isset.success = True
        Me._success = value
      End Set
    End Property


    Private _systemException As Evernote.EDAM.Error.EDAMSystemException

    Public Property SystemException() As Evernote.EDAM.Error.EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(value As Evernote.EDAM.Error.EDAMSystemException)
        ' Same flag-then-store pattern as the other setters. The flag stays raised even if the
        ' value is later replaced with Nothing.
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property


    ''' <summary>  These exceptions may be thrown for expected consistency and
    ''' authorization issues as described above.
    ''' 
    ''' AUTH_EXPIRED     - always possible due to connection-specific and
    '''                    time-based token expiration.
    ''' BAD_DATA_FORMAT  - for invalid notebook.name.
    ''' DATA_CONFLICT    - if updating name and there's an existing notebook
    '''                    with the specified name.
    '''</summary>
    Private _userException As Evernote.EDAM.Error.EDAMUserException

    Public Property UserException() As Evernote.EDAM.Error.EDAMUserException
      Get
        Return _userException
      End Get
      Set(value As Evernote.EDAM.Error.EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property


    ''' <summary>
    ''' Public field rather than a property, so callers can raise or clear flags directly. Clearing
    ''' a flag hides a stored value from Write but not from ToString, which prints every member.
    ''' </summary>
    Public __isset As Isset

    ''' <summary>
    ''' Accepts fields in whatever order they arrive. Each recognised field is assigned through its
    ''' property, so the matching flag is raised as a side effect. If the same ID appears twice, the
    ''' later value replaces the earlier one.
    ''' </summary>
    Public Sub Read(iprot As TProtocol) Implements TBase.Read
      iprot.ReadStructBegin()
      While True
        ' Each pass reads one field header. A Stop type is the only exit from the loop, and
        ' ReadStructEnd is reached only after it.
        Dim field As TField = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 0
            ' ID 0 must have wire type I32. Otherwise the value is skipped, and Success keeps its
            ' default 0 with its flag still False.
            If field.Type = TType.I32 Then
              Success = iprot.ReadI32()
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              ' The exception object is created and assigned before it parses its own fields. Its
              ' flag is therefore already True even if its Read throws partway through.
              UserException = New Evernote.EDAM.Error.EDAMUserException()
              UserException.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New Evernote.EDAM.Error.EDAMSystemException()
              SystemException.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New Evernote.EDAM.Error.EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          ' Unknown IDs are consumed according to their declared type. This keeps the stream
          ' aligned on the next field header instead of failing the whole read.
          Case Else
            Call TProtocolUtil.Skip(iprot, field.Type)
        End Select
        ' Called for every non-Stop field, including skipped ones, so each ReadFieldBegin is
        ' paired with an end call.
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Builds a debug string. Success is printed even when its flag is False, so a failure reply
    ''' shows Success: 0 beside its exception. Exceptions that are Nothing print as &lt;null&gt;.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim __sb As New StringBuilder("updateNotebook_result(")
      __sb.Append("Success: ")
      __sb.Append(Success)
      __sb.Append(",UserException: ")
      __sb.Append(If((UserException Is Nothing), "<null>", UserException.ToString()))
      __sb.Append(",SystemException: ")
      __sb.Append(If((SystemException Is Nothing), "<null>", SystemException.ToString()))
      __sb.Append(",NotFoundException: ")
      __sb.Append(If((NotFoundException Is Nothing), "<null>", NotFoundException.ToString()))
      __sb.Append(")")
      Return __sb.ToString()
    End Function

    ''' <summary>
    ''' Emits at most one field, because the If/ElseIf chain takes the first raised flag in order.
    ''' Example: a reply read with field 0 = 42 and field 1 both present has two flags True, and
    ''' Write sends only Success 42.
    ''' </summary>
    Public Sub Write(oprot As TProtocol) Implements TBase.Write
      Dim struc As New TStruct("updateNotebook_result")
      oprot.WriteStructBegin(struc)
      ' One TField instance serves every branch. Its Name, Type and ID are overwritten before
      ' WriteFieldBegin.
      Dim field As New TField()
      If __isset.success Then
        field.Name = "Success"
        field.Type = TType.I32
        field.ID = 0
        oprot.WriteFieldBegin(field)
        oprot.WriteI32(Success)
        oprot.WriteFieldEnd()
      ElseIf __isset.userException Then
        ' If this flag is raised but the value is Nothing, no field is written. The later ElseIf
        ' branches are not tried either, so the struct goes out with only its Stop marker.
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
      ' The Stop marker is written even when no branch emitted a field. A reader's loop ends only
      ' when it sees this marker.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub

  End Class

  ''' <summary>
  ''' Argument struct for the resource update call, with the token string as field 1 and the
  ''' resource struct as field 2. Unlike the result types, each field is written independently, so
  ''' both normally go out together.
  ''' </summary>
  <Serializable>
  Public Class updateResource_args
    Implements TBase
    ''' <summary>
    ''' Flags raised by the setters below. A field is sent only when its flag is True and its value
    ''' is not Nothing.
    ''' </summary>
    <Serializable>
    Public Structure Isset
      Public authenticationToken As Boolean
      Public resource As Boolean
    End Structure

    ''' <summary>
    ''' Sent as field ID 1 with wire type String.
    ''' </summary>
    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(value As String)
        ' Assigning Nothing still raises this flag, but the null test in Write keeps the field off
        ' the wire.
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property

    Private _resource As Evernote.EDAM.Type.Resource

    ''' <summary> The Resource object containing the new body and metadata.
    ''' The Resource's GUID field must be provided, and identifies the
    ''' object to be updated.
    ''' The 'data' field of the Resource should be either sent with an
    ''' empty 'bodyHash' field (in which case the hash will be assigned
    ''' by the service, or with a 'bodyHash' that exactly matches the
    ''' Resource content. If a 'bodyHash' is specified without matching
    ''' content, the service will reject the request. </summary>
    Public Property Resource() As Evernote.EDAM.Type.Resource
      Get
        Return _resource
      End Get
      Set(value As Evernote.EDAM.Type.Resource)
        __isset.resource = True
        Me._resource = value
      End Set
    End Property

    Public __isset As Isset

    ''' <summary>
    ''' Uses the same loop as the result types, but with IDs 1 and 2. An ID 0 or any other number
    ''' falls to Case Else and is skipped.
    ''' </summary>
    Public Sub Read(iprot As TProtocol) Implements TBase.Read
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
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              ' Resource parses its own nested fields from the same protocol, including its inner
              ' Stop marker. This leaves the stream positioned for the ReadFieldEnd below.
              Resource = New Evernote.EDAM.Type.Resource()
              Resource.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            Call TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' A token of Nothing appends nothing, so that slot prints empty, as in "AuthenticationToken:
    ''' ,Resource: &lt;null&gt;" when both members are unset.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim __sb As New StringBuilder("updateResource_args(")
      __sb.Append("AuthenticationToken: ")
      __sb.Append(AuthenticationToken)
      __sb.Append(",Resource: ")
      __sb.Append(If((Resource Is Nothing), "<null>", Resource.ToString()))
      __sb.Append(")")
      Return __sb.ToString()
    End Function

    ''' <summary>
    ''' Writes field 1 and then field 2 when present. Example: with the token set and Resource left
    ''' as Nothing, the output is field 1 followed directly by Stop.
    ''' </summary>
    Public Sub Write(oprot As TProtocol) Implements TBase.Write
      Dim struc As New TStruct("updateResource_args")
      oprot.WriteStructBegin(struc)
      Dim field As New TField()
      ' Both tests are needed. The flag shows the property was assigned, and the null test leaves
      ' out members assigned as Nothing.
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' This If does not depend on the one above, so the token and the resource are decided
      ' separately.
      If Resource IsNot Nothing AndAlso __isset.resource Then
        field.Name = "resource"
        field.Type = TType.Struct
        field.ID = 2
        oprot.WriteFieldBegin(field)
        Resource.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub

  End Class

  <Serializable>
  Public Class updateResource_result
    Implements TBase
    ''' <summary>
    ''' Uses the same four flags and the same one-field Write rule as the notebook result. Here
    ''' field 0 carries the sequence number for the resource change.
    ''' </summary>
    <Serializable>
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    Private _notFoundException As Evernote.EDAM.Error.EDAMNotFoundException
    ''' <summary> This thrown if there no existing Resource for the
    ''' specified GUID. </summary>
    Public Property NotFoundException() As Evernote.EDAM.Error.EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(value As Evernote.EDAM.Error.EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property


    ''' <summary>
    ''' Stays at the default 0 until Read or a caller sets it. Check __isset.success rather than the
    ''' value to recognise a success reply.
    ''' </summary>
    Private _success As Integer

    ''' <summary>
    ''' Return the USN for the change to the Resource
    ''' </summary>
    Public Property Success() As Integer
      Get
        Return _success
      End Get
      Set(value As Integer)
        __isset.success = True
        Me._success = value
      End Set
    End Property


    Private _systemException As Evernote.EDAM.Error.EDAMSystemException

    ''' <summary>  These exceptions are also not expected during normal usage:
    ''' 
    ''' INTERNAL_ERROR resource.mime
    ''' INVALID_XML   resource.recognition
    '''                 - If the recognition data is specified but
    '''                   does not parse against the recognition.dtd
    ''' </summary>
    Public Property SystemException() As Evernote.EDAM.Error.EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(value As Evernote.EDAM.Error.EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property


    Private _userException As Evernote.EDAM.Error.EDAMUserException

    ''' <summary>  These exceptions may be thrown for expected consistency and
    ''' authorization issues as described above.
    ''' 
    ''' BAD_DATA_FORMAT  - for invalid field lengths in the Resource.
    ''' DATA_REQUIRED    - if the resource.data parameter is empty or omitted
    '''                    without a corresponding bodyHash.
    ''' DATA_CONFLICT    - if a bodyHash is specified but doesn't match the
    '''                    data.
    ''' LIMIT_REACHED    - if the updated Resource would cause the owning
    '''                    Note to exceed one of its size limits.
    ''' PERMISSION_DENIED - if the user doesn't own the resource's note or
    '''                     have permission to update the resource.
    '''</summary>
    Public Property UserException() As Evernote.EDAM.Error.EDAMUserException
      Get
        Return _userException
      End Get
      Set(value As Evernote.EDAM.Error.EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property


    Public __isset As Isset

    ''' <summary>
    ''' Dispatch table: 0 maps to I32 Success, 1 to the user exception, 2 to the system exception
    ''' and 3 to the not-found exception. A known ID with the wrong wire type is skipped rather than
    ''' treated as an error.
    ''' </summary>
    Public Sub Read(iprot As TProtocol) Implements TBase.Read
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
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New Evernote.EDAM.Error.EDAMUserException()
              UserException.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New Evernote.EDAM.Error.EDAMSystemException()
              SystemException.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.Struct Then
              ' Creating the object before reading means that, after a failed nested read, it
              ' remains assigned and flagged.
              NotFoundException = New Evernote.EDAM.Error.EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            Call TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Prints all four members regardless of their flags, so the text can show more than Write
    ''' would actually send.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim __sb As New StringBuilder("updateResource_result(")
      __sb.Append("Success: ")
      __sb.Append(Success)
      __sb.Append(",UserException: ")
      __sb.Append(If((UserException Is Nothing), "<null>", UserException.ToString()))
      __sb.Append(",SystemException: ")
      __sb.Append(If((SystemException Is Nothing), "<null>", SystemException.ToString()))
      __sb.Append(",NotFoundException: ")
      __sb.Append(If((NotFoundException Is Nothing), "<null>", NotFoundException.ToString()))
      __sb.Append(")")
      Return __sb.ToString()
    End Function

    ''' <summary>
    ''' Example: a reply read with only field 3 leaves the success, user and system flags False.
    ''' Write falls through to the last branch and re-emits field 3 followed by Stop.
    ''' </summary>
    Public Sub Write(oprot As TProtocol) Implements TBase.Write
      Dim struc As New TStruct("updateResource_result")
      oprot.WriteStructBegin(struc)
      Dim field As New TField()
      ' Success is written without a null check because an Integer always has a value. The flag is
      ' the only gate.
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
        ' A NotFoundException assigned as Nothing produces an empty struct, because no later
        ' branch exists to fall back to.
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
  ''' Argument struct for updating a saved search, with the token as field 1 and the SavedSearch as
  ''' field 2. Each is sent only when it is flagged and not Nothing.
  ''' </summary>
  <Serializable>
  Public Class updateSearch_args
    Implements TBase
    <Serializable>
    Public Structure Isset
      Public authenticationToken As Boolean
      Public search As Boolean
    End Structure

    Private _authenticationToken As String

    Public Property AuthenticationToken() As String
      Get
        Return _authenticationToken
      End Get
      Set(value As String)
        __isset.authenticationToken = True
        Me._authenticationToken = value
      End Set
    End Property


    ''' <summary>
    ''' Backing field for field ID 2. It stays Nothing until Read finds a struct there or a caller
    ''' assigns the property.
    ''' </summary>
    Private _search As Evernote.EDAM.Type.SavedSearch

    ''' <summary> The definition of the new search values.  The GUID must be set
    ''' to identify the search to be updated. </summary>
    Public Property Search() As Evernote.EDAM.Type.SavedSearch
      Get
        Return _search
      End Get
      Set(value As Evernote.EDAM.Type.SavedSearch)
        __isset.search = True
        Me._search = value
      End Set
    End Property


    Public __isset As Isset

    ''' <summary>
    ''' Fields may come in either order. A repeated field 2 builds a new SavedSearch that replaces
    ''' the one read earlier.
    ''' </summary>
    Public Sub Read(iprot As TProtocol) Implements TBase.Read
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
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              ' The nested SavedSearch reads its own fields up to its own Stop marker before
              ' control returns here.
              Search = New Evernote.EDAM.Type.SavedSearch()
              Search.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            Call TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' A null Search prints as &lt;null&gt;, and a null token prints as an empty slot.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim __sb As New StringBuilder("updateSearch_args(")
      __sb.Append("AuthenticationToken: ")
      __sb.Append(AuthenticationToken)
      __sb.Append(",Search: ")
      __sb.Append(If((Search Is Nothing), "<null>", Search.ToString()))
      __sb.Append(")")
      Return __sb.ToString()
    End Function

    ''' <summary>
    ''' An instance that was created but never assigned writes only the struct-begin, Stop and
    ''' struct-end markers.
    ''' </summary>
    Public Sub Write(oprot As TProtocol) Implements TBase.Write
      Dim struc As New TStruct("updateSearch_args")
      oprot.WriteStructBegin(struc)
      Dim field As New TField()
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' The flag and the null test must both pass. Setting Search to Nothing after a real value
      ' leaves field 2 out entirely.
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
  ''' Result for the search update. Reading and writing follow the same ID 0 to 3 layout as the
  ''' other two result types.
  ''' </summary>
  <Serializable>
  Public Class updateSearch_result
    Implements TBase
    <Serializable>
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    Private _notFoundException As Evernote.EDAM.Error.EDAMNotFoundException
    ''' <summary> This can be returned if the Search does not exist in the
    ''' user's account. </summary>
    Public Property NotFoundException() As Evernote.EDAM.Error.EDAMNotFoundException
      Get
        Return _notFoundException
      End Get
      Set(value As Evernote.EDAM.Error.EDAMNotFoundException)
        __isset.notFoundException = True
        Me._notFoundException = value
      End Set
    End Property


    ''' <summary>
    ''' Holds the integer returned under field ID 0. It is meaningful only when __isset.success is
    ''' True.
    ''' </summary>
    Private _success As Integer

    ''' <summary>
    ''' Returns the account's updateSequenceNumber after the operation
    ''' </summary>
    Public Property Success() As Integer
      Get
        Return _success
      End Get
      Set(value As Integer)
        ' No code in this class lowers this flag again. A later exception assignment is not
        ' written unless a caller clears __isset.success first.
        __isset.success = True
        Me._success = value
      End Set
    End Property


    Private _systemException As Evernote.EDAM.Error.EDAMSystemException

    ''' <summary>  These exceptions are also not expected during normal usage:
    ''' 
    ''' INTERNAL_ERROR search.query
    '''                - if the query was not compatible with the default
    '''                  search engine.
    '''</summary>
    Public Property SystemException() As Evernote.EDAM.Error.EDAMSystemException
      Get
        Return _systemException
      End Get
      Set(value As Evernote.EDAM.Error.EDAMSystemException)
        __isset.systemException = True
        Me._systemException = value
      End Set
    End Property


    Private _userException As Evernote.EDAM.Error.EDAMUserException

    ''' <summary>  These exceptions may be thrown for expected consistency and
    ''' authorization issues as described above.
    ''' 
    ''' BAD_DATA_FORMAT      - if the name is not a valid format.
    ''' DATA_CONFLICT        - if a active Search exists with the name given.
    '''</summary>
    Public Property UserException() As Evernote.EDAM.Error.EDAMUserException
      Get
        Return _userException
      End Get
      Set(value As Evernote.EDAM.Error.EDAMUserException)
        __isset.userException = True
        Me._userException = value
      End Set
    End Property


    Public __isset As Isset

    ''' <summary>
    ''' Recognised IDs are assigned through their setters, so the flags afterwards reflect exactly
    ''' which fields arrived with the expected wire type.
    ''' </summary>
    Public Sub Read(iprot As TProtocol) Implements TBase.Read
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
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              ' A fresh exception instance is built for each occurrence of field 1, discarding any
              ' earlier one.
              UserException = New Evernote.EDAM.Error.EDAMUserException()
              UserException.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New Evernote.EDAM.Error.EDAMSystemException()
              SystemException.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New Evernote.EDAM.Error.EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            Call TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Like the other result types, this string always includes Success, even on a failure reply.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim __sb As New StringBuilder("updateSearch_result(")
      __sb.Append("Success: ")
      __sb.Append(Success)
      __sb.Append(",UserException: ")
      __sb.Append(If((UserException Is Nothing), "<null>", UserException.ToString()))
      __sb.Append(",SystemException: ")
      __sb.Append(If((SystemException Is Nothing), "<null>", SystemException.ToString()))
      __sb.Append(",NotFoundException: ")
      __sb.Append(If((NotFoundException Is Nothing), "<null>", NotFoundException.ToString()))
      __sb.Append(")")
      Return __sb.ToString()
    End Function

    ''' <summary>
    ''' Writes the first flagged member only. Example: with success and systemException both
    ''' flagged, only field 0 is sent, and the system exception does not appear in the output.
    ''' </summary>
    Public Sub Write(oprot As TProtocol) Implements TBase.Write
      Dim struc As New TStruct("updateSearch_result")
      oprot.WriteStructBegin(struc)
      Dim field As New TField()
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
        ' This is the last branch in the chain. A flagged but empty NotFoundException leaves the
        ' struct with only Stop.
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

  <Serializable>
  Partial Public Class updateSharedNotebook_args
    Implements TBase

    ''' <summary>
    ''' Backing stores for the token and the shared notebook, which Read fills through the
    ''' AuthenticationToken and SharedNotebook properties.
    ''' </summary>
    Private _authenticationToken As String

    Private _sharedNotebook As Evernote.EDAM.Type.SharedNotebook

    ''' <summary>
    ''' The flag set that Write consults. Write tests its authenticationToken and sharedNotebook
    ''' members together with the null checks.
    ''' </summary>
    Public __isset As Isset

    ''' <summary>
    ''' Field 1 with type String fills AuthenticationToken, and field 2 with type Struct builds a
    ''' new SharedNotebook that reads itself in place. Other IDs, or known IDs with other types, are
    ''' skipped.
    ''' </summary>
    Public Sub Read(iprot As TProtocol) Implements TBase.Read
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
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              ' The SharedNotebook is assigned before its nested Read, so the property already
              ' holds the object while its fields are parsed.
              SharedNotebook = New Evernote.EDAM.Type.SharedNotebook()
              SharedNotebook.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            Call TProtocolUtil.Skip(iprot, field.Type)
        End Select
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' As with the other argument structs, a token of Nothing leaves its slot empty and a missing
    ''' SharedNotebook prints &lt;null&gt;.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim __sb As New StringBuilder("updateSharedNotebook_args(")
      __sb.Append("AuthenticationToken: ")
      __sb.Append(AuthenticationToken)
      __sb.Append(",SharedNotebook: ")
      __sb.Append(If((SharedNotebook Is Nothing), "<null>", SharedNotebook.ToString()))
      __sb.Append(")")
      Return __sb.ToString()
    End Function

    ''' <summary>
    ''' Sends the token and the shared notebook as fields 1 and 2, each only when it is not Nothing
    ''' and its __isset flag is True. Write then closes the struct with Stop.
    ''' </summary>
    Public Sub Write(oprot As TProtocol) Implements TBase.Write
      Dim struc As New TStruct("updateSharedNotebook_args")
      oprot.WriteStructBegin(struc)
      Dim field As New TField()
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        oprot.WriteString(AuthenticationToken)
        oprot.WriteFieldEnd()
      End If
      ' This If is independent of the token check above, so a struct carrying only the shared
      ' notebook still writes field 2.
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

End Class
