' Serializes and deserializes the Thrift argument and result structures for three note-store
' calls: one returns a note's search text, one its tag names, and one a chosen version of a note.
' Each nested class implements TBase, so a protocol object drives Read, which consumes fields by
' numeric ID until a Stop marker. The Write methods emit a struct header, the chosen fields, a
' Stop marker and a struct footer. Property setters raise matching flags in a public __isset
' structure, and Write checks those flags to decide which fields go on the wire. The warning
' directive silences the listed compiler warnings down to the matching Enable directive at the
' end.
#Disable Warning BC42105, BC42105, BC42353, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105
Imports System
Imports System.Text
Imports System.Collections.Generic
Imports Fenmelix.EvernoteConnect.Thrift
Imports Fenmelix.EvernoteConnect.Thrift.Protocol
Imports Fenmelix.EvernoteConnect.Thrift.Transport
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.[Error]
Partial Public Class NoteStore

  Partial Public Class getNoteSearchText_result
    Implements TBase
    ''' <summary>
    ''' Return value of the call, read as field 0; it stays Nothing until Read finds that field or a
    ''' caller assigns Success.
    ''' </summary>
    Private _success As String

    ''' <summary>
    ''' The three exception slots hold whichever error struct the response carried, and Read fills
    ''' one only when its field ID appears in the stream.
    ''' </summary>
    Private _userException As EDAMUserException

    Private _systemException As EDAMSystemException

    Private _notFoundException As EDAMNotFoundException

    ''' <summary>
    ''' Records which properties have been assigned through their setters, whether or not the value
    ''' assigned was Nothing. Write relies on these flags, so writing the private backing fields
    ''' directly leaves a flag False and Write omits that value.
    ''' </summary>
    <Serializable> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    ''' <summary>
    ''' A public mutable field rather than a property, so a caller can clear a single flag to stop
    ''' Write from sending a value without clearing the value itself.
    ''' </summary>
    Public __isset As Isset

    #Region "Read/Write"

    ''' <summary>
    ''' Consumes one struct from iprot by looping over field headers until a Stop marker. It
    ''' dispatches on field ID and accepts a field only when its wire type matches the expected one.
    ''' Anything else, including unknown IDs, is passed to TProtocolUtil.Skip, so the stream stays
    ''' positioned at the next field header.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      Dim field As TField
      iprot.ReadStructBegin()
      While (True)
        field = iprot.ReadFieldBegin()
        ' The Stop marker is the only way out of the loop, so the incoming stream must end each
        ' struct with one.
        If field.Type = TType.Stop Then
          Exit While
        End If
        ' ID 0 carries the return value and IDs 1 to 3 carry the exception structs, matching the
        ' IDs used in Write.
        Select Case field.ID
          Case 0
            If field.Type = TType.String Then
              ' Assigning through the property also sets __isset.success, so a value read here is
              ' sent again if this object is passed to Write.
              Success = iprot.ReadString()
            Else
              ' A field 0 that arrives with a non-string type is skipped, so Success keeps its
              ' earlier value and flag.
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              ' A fresh exception object is created first and then filled by its own Read, which
              ' consumes the nested struct through its Stop marker.
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
              NotFoundException.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case Else
            Call TProtocolUtil.Skip(iprot, field.Type)
        End Select
        ' Runs for skipped fields as well, so every ReadFieldBegin is paired with a ReadFieldEnd.
        iprot.ReadFieldEnd()
      End While
      iprot.ReadStructEnd()
    End Sub

    ''' <summary>
    ''' Emits at most one field, picked by the first raised flag in the order success,
    ''' userException, systemException, notFoundException. Example: if __isset.success and
    ''' __isset.userException are both True, only field 0 is written. If __isset.success is True but
    ''' Success is Nothing, no field is written even when an exception is also set, and the struct
    ''' holds only the Stop marker.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getNoteSearchText_result")
      oprot.WriteStructBegin(struc)
      ' One TField instance is reused, and its name, type and ID are overwritten before the single
      ' WriteFieldBegin that can follow.
      Dim field As TField = New TField()
      If __isset.success Then
        ' The flag alone is not enough, because a setter raises it even when Nothing is assigned,
        ' and WriteString is given a real string only after this check.
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.String
          field.ID = 0
          oprot.WriteFieldBegin(field)
          Call oprot.WriteString(Success)
          Call oprot.WriteFieldEnd()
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
      ElseIf __isset.notFoundException AndAlso NotFoundException IsNot Nothing Then
        field.Name = "NotFoundException"
        field.Type = TType.Struct
        field.ID = 3
        oprot.WriteFieldBegin(field)
        NotFoundException.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      ' The Stop marker is written whether or not a field was emitted, and a Read on the receiving
      ' side needs it to leave its loop.
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub

    ''' <summary>
    ''' StringBuilder.Append with a Nothing string appends no text, so an unset Success shows as an
    ''' empty value, while an absent exception slot prints &lt;null&gt;.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getNoteSearchText_result(")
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

    #End Region

    Public Property Success() As String
        Get
            Return _success
        End Get
        Set
          ' Every setter in this class raises its flag before storing the value, including when
          ' the value is Nothing; the getters return the backing field unchanged.
          __isset.success = True
          _success = value
        End Set
    End Property

    Public Property UserException() As EDAMUserException
        Get
            Return _userException
        End Get
        Set
          __isset.userException = True
          _userException = value
        End Set
    End Property

    Public Property SystemException() As EDAMSystemException
        Get
            Return _systemException
        End Get
        Set
          __isset.systemException = True
          _systemException = value
        End Set
    End Property

    Public Property NotFoundException() As EDAMNotFoundException
        Get
            Return _notFoundException
        End Get
        Set
          __isset.notFoundException = True
          _notFoundException = value
        End Set
    End Property

  End Class

  <Serializable> _
  Partial Public Class getNoteTagNames_args
    Implements TBase
    ''' <summary>
    ''' Authentication token sent as field 1; Write omits it unless it has been assigned and is not
    ''' Nothing.
    ''' </summary>
    Private _authenticationToken As String

    ''' <summary>
    ''' Note GUID sent as field 2, under the same rule as the token.
    ''' </summary>
    Private _guid As String

    ''' <summary>
    ''' One flag for each of the two string properties, raised only by their setters.
    ''' </summary>
    <Serializable> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public guid As Boolean
    End Structure

    Public __isset As Isset

    #Region "Read/Write"

    ''' <summary>
    ''' Only fields 1 and 2 are recognised here, both as strings; any other ID, including 0, is
    ''' skipped.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      Dim field As TField
      iprot.ReadStructBegin()
      While (True)
        field = iprot.ReadFieldBegin()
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
            If field.Type = TType.String Then
              Guid = iprot.ReadString()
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
    ''' Unlike the result classes, each field is tested on its own, so both can be written, always
    ''' in ID order. Example: setting only AuthenticationToken writes field 1 and then the Stop
    ''' marker. Assigning Guid = Nothing raises its flag, but field 2 is still omitted because the
    ''' value test fails.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getNoteTagNames_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        Call oprot.WriteString(AuthenticationToken)
        Call oprot.WriteFieldEnd()
      End If
      If Guid IsNot Nothing AndAlso __isset.guid Then
        field.Name = "guid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        Call oprot.WriteString(Guid)
        Call oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub

    ''' <summary>
    ''' Nothing values append as empty text, so an object with no assignments renders as
    ''' "getNoteTagNames_args(AuthenticationToken: ,Guid: )".
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getNoteTagNames_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",Guid: ")
      sb.Append(Guid)
      sb.Append(")")
      Return sb.ToString()
    End Function

    #End Region

    ''' <summary>
    ''' Assigning the token marks it for Write, and the value is sent as given as field 1.
    ''' </summary>
    Public Property AuthenticationToken() As String
        Get
            Return _authenticationToken
        End Get
        Set
          __isset.authenticationToken = True
          _authenticationToken = value
        End Set
    End Property

    Public Property Guid() As String
        Get
            Return _guid
        End Get
        Set
          __isset.guid = True
          _guid = value
        End Set
    End Property

  End Class

  <Serializable> _
  Partial Public Class getNoteTagNames_result
    Implements TBase
    ''' <summary>
    ''' List of tag-name strings returned in field 0; Read replaces any existing list with a new one
    ''' rather than adding to it.
    ''' </summary>
    Private _success As List(Of String)

    Private _userException As EDAMUserException

    Private _systemException As EDAMSystemException

    Private _notFoundException As EDAMNotFoundException

    <Serializable> _
    Public Structure Isset
      Public success As Boolean
      Public userException As Boolean
      Public systemException As Boolean
      Public notFoundException As Boolean
    End Structure

    ''' <summary>
    ''' Flags for the four slots; as in the other result class, Write sends only the first slot
    ''' whose flag is raised.
    ''' </summary>
    Public __isset As Isset

    #Region "Read/Write"

    ''' <summary>
    ''' Same loop and skip rules as getNoteSearchText_result.Read, except that field 0 is a list of
    ''' strings instead of a single string.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      Dim field As TField
      iprot.ReadStructBegin()
      While (True)
        field = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 0
            ' A list field arrives as a header giving the element count, followed by that many
            ' strings. Example: a header with Count 3 leads to three ReadString calls and a
            ' three-item list. With Count 0 an empty list is still assigned and __isset.success is
            ' raised.
            If field.Type = TType.List Then
              Success = New List(Of String)
              Dim _list60 As TList = iprot.ReadListBegin()
              ' With Count 0 the range 0 To -1 is empty, so the body never runs.
              For _i As Integer = 0 To _list60.Count - 1
                  Dim _elem As String = Nothing
                  _elem = iprot.ReadString()
                Success.Add(_elem)
              Next
              ' Closes the list framing opened by ReadListBegin, before the ReadFieldEnd of the
              ' enclosing field.
              iprot.ReadListEnd()
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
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
    ''' Follows the same single-field rule as getNoteSearchText_result.Write. In the success branch
    ''' the list is framed by a header that declares String elements and the current count, followed
    ''' by each string in enumeration order.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getNoteTagNames_result")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If __isset.success Then
        If Success IsNot Nothing Then
          field.Name = "Success"
          field.Type = TType.List
          field.ID = 0
          oprot.WriteFieldBegin(field)
          ' The count is written before the elements, so a reader knows how many strings to read,
          ' as the Read above does.
          oprot.WriteListBegin(New TList(TType.String, Success.Count))
          For Each _iter61 As String In Success
              oprot.WriteString(_iter61)
          Next
          oprot.WriteListEnd()
          Call oprot.WriteFieldEnd()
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
      ElseIf __isset.notFoundException AndAlso NotFoundException IsNot Nothing Then
        field.Name = "NotFoundException"
        field.Type = TType.Struct
        field.ID = 3
        oprot.WriteFieldBegin(field)
        NotFoundException.Write(oprot)
        oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub

    ''' <summary>
    ''' Same layout as the other result's ToString, with absent exception slots shown as
    ''' &lt;null&gt;.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getNoteTagNames_result(")
      sb.Append("Success: ")
      ' The cast selects Append(Object), which appends the list's own ToString text, the generic
      ' type name, and appends nothing when Success is Nothing.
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

    #End Region

    ''' <summary>
    ''' Assigning a list, even an empty one or Nothing, raises __isset.success and so selects the
    ''' success branch in Write.
    ''' </summary>
    Public Property Success() As List(Of String)
        Get
            Return _success
        End Get
        Set
          __isset.success = True
          _success = value
        End Set
    End Property

    Public Property UserException() As EDAMUserException
        Get
            Return _userException
        End Get
        Set
          __isset.userException = True
          _userException = value
        End Set
    End Property

    Public Property SystemException() As EDAMSystemException
        Get
            Return _systemException
        End Get
        Set
          __isset.systemException = True
          _systemException = value
        End Set
    End Property

    Public Property NotFoundException() As EDAMNotFoundException
        Get
            Return _notFoundException
        End Get
        Set
          __isset.notFoundException = True
          _notFoundException = value
        End Set
    End Property

  End Class

  <Serializable> _
  Partial Public Class getNoteVersion_args
    Implements TBase
    Private _authenticationToken As String

    Private _noteGuid As String

    ''' <summary>
    ''' Int32 and Boolean fields start at 0 and False. Their flags, not their values, decide whether
    ''' Write sends them.
    ''' </summary>
    Private _updateSequenceNum As Int32

    Private _withResourcesData As Boolean

    Private _withResourcesRecognition As Boolean

    Private _withResourcesAlternateData As Boolean

    ''' <summary>
    ''' Six flags, one per argument, each raised only by the matching setter.
    ''' </summary>
    <Serializable> _
    Public Structure Isset
      Public authenticationToken As Boolean
      Public noteGuid As Boolean
      Public updateSequenceNum As Boolean
      Public withResourcesData As Boolean
      Public withResourcesRecognition As Boolean
      Public withResourcesAlternateData As Boolean
    End Structure

    Public __isset As Isset

    #Region "Read/Write"

    ''' <summary>
    ''' Recognises IDs 1 to 6 with types String, String, I32, Bool, Bool, Bool. A field whose wire
    ''' type differs, for example ID 3 arriving as I64, is skipped, and UpdateSequenceNum keeps its
    ''' previous value and flag.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      Dim field As TField
      iprot.ReadStructBegin()
      While (True)
        field = iprot.ReadFieldBegin()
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
            If field.Type = TType.String Then
              NoteGuid = iprot.ReadString()
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.I32 Then
              UpdateSequenceNum = iprot.ReadI32()
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 4
            If field.Type = TType.Bool Then
              WithResourcesData = iprot.ReadBool()
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 5
            If field.Type = TType.Bool Then
              WithResourcesRecognition = iprot.ReadBool()
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 6
            If field.Type = TType.Bool Then
              WithResourcesAlternateData = iprot.ReadBool()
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
    ''' Strings need a raised flag and a non-Nothing value, while the number and the booleans need
    ''' only the flag, so defaults that were assigned explicitly are still sent. Example:
    ''' UpdateSequenceNum = 0 and WithResourcesData = False produce fields 3 and 4 carrying 0 and
    ''' False, while leaving those properties untouched omits both fields.
    ''' </summary>
    Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
      Dim struc As TStruct = New TStruct("getNoteVersion_args")
      oprot.WriteStructBegin(struc)
      Dim field As TField = New TField()
      If AuthenticationToken IsNot Nothing AndAlso __isset.authenticationToken Then
        field.Name = "authenticationToken"
        field.Type = TType.String
        field.ID = 1
        oprot.WriteFieldBegin(field)
        Call oprot.WriteString(AuthenticationToken)
        Call oprot.WriteFieldEnd()
      End If
      If NoteGuid IsNot Nothing AndAlso __isset.noteGuid Then
        field.Name = "noteGuid"
        field.Type = TType.String
        field.ID = 2
        oprot.WriteFieldBegin(field)
        Call oprot.WriteString(NoteGuid)
        Call oprot.WriteFieldEnd()
      End If
      ' Fields are written in ascending ID order from 1 to 6, whatever order the properties were
      ' set in.
      If __isset.updateSequenceNum Then
        field.Name = "updateSequenceNum"
        field.Type = TType.I32
        field.ID = 3
        oprot.WriteFieldBegin(field)
        Call oprot.WriteI32(UpdateSequenceNum)
        Call oprot.WriteFieldEnd()
      End If
      If __isset.withResourcesData Then
        field.Name = "withResourcesData"
        field.Type = TType.Bool
        field.ID = 4
        oprot.WriteFieldBegin(field)
        Call oprot.WriteBool(WithResourcesData)
        Call oprot.WriteFieldEnd()
      End If
      If __isset.withResourcesRecognition Then
        field.Name = "withResourcesRecognition"
        field.Type = TType.Bool
        field.ID = 5
        oprot.WriteFieldBegin(field)
        Call oprot.WriteBool(WithResourcesRecognition)
        Call oprot.WriteFieldEnd()
      End If
      If __isset.withResourcesAlternateData Then
        field.Name = "withResourcesAlternateData"
        field.Type = TType.Bool
        field.ID = 6
        oprot.WriteFieldBegin(field)
        Call oprot.WriteBool(WithResourcesAlternateData)
        Call oprot.WriteFieldEnd()
      End If
      oprot.WriteFieldStop()
      oprot.WriteStructEnd()
    End Sub

    ''' <summary>
    ''' Value fields always render, as 0 or False when unset, so the text cannot tell an unset field
    ''' from an explicit default; only __isset records that difference.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getNoteVersion_args(")
      sb.Append("AuthenticationToken: ")
      sb.Append(AuthenticationToken)
      sb.Append(",NoteGuid: ")
      sb.Append(NoteGuid)
      sb.Append(",UpdateSequenceNum: ")
      sb.Append(UpdateSequenceNum)
      sb.Append(",WithResourcesData: ")
      sb.Append(WithResourcesData)
      sb.Append(",WithResourcesRecognition: ")
      sb.Append(WithResourcesRecognition)
      sb.Append(",WithResourcesAlternateData: ")
      sb.Append(WithResourcesAlternateData)
      sb.Append(")")
      Return sb.ToString()
    End Function

    #End Region

    Public Property AuthenticationToken() As String
        Get
            Return _authenticationToken
        End Get
        Set
          __isset.authenticationToken = True
          _authenticationToken = value
        End Set
    End Property

    Public Property NoteGuid() As String
        Get
            Return _noteGuid
        End Get
        Set
          __isset.noteGuid = True
          _noteGuid = value
        End Set
    End Property

    ''' <summary>
    ''' Properties are declared in a different order from their field IDs; only the ID constants in
    ''' Read and Write tie each property to its place on the wire.
    ''' </summary>
    Public Property UpdateSequenceNum() As Int32
        Get
            Return _updateSequenceNum
        End Get
        Set
          __isset.updateSequenceNum = True
          _updateSequenceNum = value
        End Set
    End Property

    Public Property WithResourcesAlternateData() As Boolean
        Get
            Return _withResourcesAlternateData
        End Get
        Set
          __isset.withResourcesAlternateData = True
          _withResourcesAlternateData = value
        End Set
    End Property

    Public Property WithResourcesData() As Boolean
        Get
            Return _withResourcesData
        End Get
        Set
          __isset.withResourcesData = True
          _withResourcesData = value
        End Set
    End Property

    Public Property WithResourcesRecognition() As Boolean
        Get
            Return _withResourcesRecognition
        End Get
        Set
          __isset.withResourcesRecognition = True
          _withResourcesRecognition = value
        End Set
    End Property

  End Class

  <Serializable> _
  Partial Public Class getNoteVersion_result
    Implements TBase
    ''' <summary>
    ''' Holds the returned Note struct, read as field 0.
    ''' </summary>
    Private _success As Note

    Private _userException As EDAMUserException

    Private _systemException As EDAMSystemException

    Private _notFoundException As EDAMNotFoundException

    Public __isset As Isset

    #Region "Read/Write"

    ''' <summary>
    ''' Field 0 is a nested Note struct, created and then filled by Note.Read. IDs 1 to 3 are the
    ''' same three exception structs as in the other results, and other IDs or wire types are
    ''' skipped.
    ''' </summary>
    Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
      Dim field As TField
      iprot.ReadStructBegin()
      While (True)
        field = iprot.ReadFieldBegin()
        If field.Type = TType.Stop Then
          Exit While
        End If
        Select Case field.ID
          Case 0
            If field.Type = TType.Struct Then
              Success = New Note()
              Success.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 1
            If field.Type = TType.Struct Then
              UserException = New EDAMUserException()
              UserException.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 2
            If field.Type = TType.Struct Then
              SystemException = New EDAMSystemException()
              SystemException.Read(iprot)
            Else
              Call TProtocolUtil.Skip(iprot, field.Type)
            End If
          Case 3
            If field.Type = TType.Struct Then
              NotFoundException = New EDAMNotFoundException()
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

    #End Region

    ''' <summary>
    ''' Every slot, Success included, prints &lt;null&gt; when absent and otherwise uses its own
    ''' ToString, so a populated Note is expanded inline.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim sb As StringBuilder = New StringBuilder("getNoteVersion_result(")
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

  End Class

End Class
#Enable Warning BC42105, BC42105, BC42353, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105, BC42105
