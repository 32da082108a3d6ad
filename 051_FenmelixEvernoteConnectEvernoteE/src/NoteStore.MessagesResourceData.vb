' Holds the serializable request and response structures that carry resource-data calls of
' NoteStore over a Thrift TProtocol. Each structure reads itself by looping over incoming fields
' until a Stop marker, choosing a property by field ID and skipping any field whose ID or wire
' type it does not expect. Property setters raise a matching flag in a nested Isset structure, and
' Write consults those flags together with null checks to decide which fields go on the wire.
' Argument classes write every field that is set and non-null. Result classes write at most one
' field, picking the first set flag in the order success, user exception, system exception,
' not-found exception.
Imports System.Text
Imports Fenmelix.EvernoteConnect.Thrift.Protocol


Partial Public Class NoteStore

	''' <summary>
	''' Carries one outcome of the alternate-data call: a byte array on success (field 0) or one of
	''' three exception structs (fields 1 to 3).
	''' </summary>
	<Serializable> _
	Public Class getResourceAlternateData_result
		Implements TBase
		''' <summary>
		''' Each flag turns True when the matching property setter runs, even if the assigned value
		''' is Nothing, so a flag means "assigned" rather than "non-null".
		''' </summary>
		<Serializable> _
		Public Structure Isset
			Public success As Boolean
			Public userException As Boolean
			Public systemException As Boolean
			Public notFoundException As Boolean
		End Structure

		''' <summary>
		''' A public field, not a property, so callers can change the flags in place; all start
		''' False and nothing in this class clears them.
		''' </summary>
		Public __isset As Isset

		''' <summary>
		''' Fills this instance from the protocol. A field with a known ID but an unexpected wire
		''' type is skipped rather than rejected, so its property keeps its earlier value; for
		''' example, field 1 arriving as a String leaves UserException as Nothing and its flag
		''' False.
		''' </summary>
		Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
			iprot.ReadStructBegin()

			While True
				Dim field_ As TField = iprot.ReadFieldBegin()
				' The Stop marker written by a peer's WriteFieldStop is the only exit from the
				' loop.
				If field_.Type = TType.Stop Then
					Exit While
				End If

				Select Case field_.ID
					Case 0
						If field_.Type = TType.String Then
							' The success payload travels under the String wire type but is read
							' as raw bytes, matching how Write emits it.
							Success = iprot.ReadBinary()
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					Case 1
						If field_.Type = TType.Struct Then
							' A fresh instance is assigned before its Read runs, so the flag is
							' already set even if the nested read then throws partway through.
							UserException = New [Error].EDAMUserException()
							UserException.Read(iprot)
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					Case 2
						If field_.Type = TType.Struct Then
							SystemException = New [Error].EDAMSystemException()
							SystemException.Read(iprot)
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					Case 3
						If field_.Type = TType.Struct Then
							NotFoundException = New [Error].EDAMNotFoundException()
							NotFoundException.Read(iprot)
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					' Unknown IDs are consumed and discarded, so extra fields from a peer do not
					' break reading.
					Case Else
						TProtocolUtil.Skip(iprot, field_.Type)
						Exit Select
				End Select
				' Runs for handled and skipped fields alike, keeping each ReadFieldBegin paired
				' with an end call.
				iprot.ReadFieldEnd()
			End While
			iprot.ReadStructEnd()
		End Sub

		Private _success As Byte()
		Public Property Success() As Byte()
			Get
				Return _success
			End Get
			Set(ByVal value As Byte())
				' The flag is raised before storing, and an assignment of Nothing still marks the
				' field as set.
				__isset.success = True
				Me._success = value
			End Set
		End Property

		Private _userException As [Error].EDAMUserException
		Public Property UserException() As [Error].EDAMUserException
			Get
				Return _userException
			End Get
			Set(ByVal value As [Error].EDAMUserException)
				__isset.userException = True
				Me._userException = value
			End Set
		End Property

		Private _systemException As [Error].EDAMSystemException
		Public Property SystemException() As [Error].EDAMSystemException
			Get
				Return _systemException
			End Get
			Set(ByVal value As [Error].EDAMSystemException)
				__isset.systemException = True
				Me._systemException = value
			End Set
		End Property

		Private _notFoundException As [Error].EDAMNotFoundException
		Public Property NotFoundException() As [Error].EDAMNotFoundException
			Get
				Return _notFoundException
			End Get
			Set(ByVal value As [Error].EDAMNotFoundException)
				__isset.notFoundException = True
				Me._notFoundException = value
			End Set
		End Property


		''' <summary>
		''' Emits at most one field. Because of the ElseIf chain, if both the success and
		''' userException flags are set, only Success is written. If the success flag is set but
		''' Success is Nothing, no field is written at all, whatever the other properties hold.
		''' </summary>
		Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
			Dim struc As New TStruct("getResourceAlternateData_result")
			oprot.WriteStructBegin(struc)
			' One TField is reused for whichever field is written; its Name, Type and ID are
			' overwritten before each WriteFieldBegin.
			Dim field As New TField()

			If __isset.success Then
				If Success IsNot Nothing Then
					field.Name = "Success"
					' Bytes are tagged with the String type, which is the type Read checks for at
					' ID 0.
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
			' The Stop marker is needed by the reader's loop to know the struct has ended.
			oprot.WriteFieldStop()
			oprot.WriteStructEnd()
		End Sub

		''' <summary>
		''' Builds a debugging string of all four members regardless of the flags. CObj makes Append
		''' take the Object overload, so a non-null array prints its type name rather than its
		''' bytes, and Nothing prints as empty text.
		''' </summary>
		Public Overrides Function ToString() As String
			Dim __sb As New StringBuilder("getResourceAlternateData_result(")
			__sb.Append("Success: ")
			__sb.Append(CObj(Success))
			__sb.Append(",UserException: ")
			' Absent exceptions print as "<null>", unlike Success, which prints nothing when
			' absent.
			If UserException Is Nothing Then
				__sb.Append("<null>")
			Else
				__sb.Append(UserException.ToString())
			End If
			__sb.Append(",SystemException: ")
			If SystemException Is Nothing Then
				__sb.Append("<null>")
			Else
				__sb.Append(SystemException.ToString())
			End If
			__sb.Append(",NotFoundException: ")
			If NotFoundException Is Nothing Then
				__sb.Append("<null>")
			Else
				__sb.Append(NotFoundException.ToString())
			End If
			__sb.Append(")")
			Return __sb.ToString()
		End Function

	End Class


	''' <summary>
	''' Request for the application-data call: an authentication token as field 1 and a guid as
	''' field 2, both strings.
	''' </summary>
	<Serializable> _
	Public Class getResourceApplicationData_args
		Implements TBase
		''' <summary>
		''' Flags set by the two property setters and consulted by Write.
		''' </summary>
		<Serializable> _
		Public Structure Isset
			Public authenticationToken As Boolean
			Public guid As Boolean
		End Structure

		Public __isset As Isset

		''' <summary>
		''' Same read loop as the result classes, but with no field 0; any field other than IDs 1
		''' and 2 is skipped.
		''' </summary>
		Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
			iprot.ReadStructBegin()

			While True
				Dim field_ As TField = iprot.ReadFieldBegin()
				If field_.Type = TType.Stop Then
					Exit While
				End If

				Select Case field_.ID
					Case 1
						If field_.Type = TType.String Then
							' Assigning through the property raises the authenticationToken flag
							' as a side effect.
							AuthenticationToken = iprot.ReadString()
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					Case 2
						If field_.Type = TType.String Then
							Guid = iprot.ReadString()
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					Case Else
						TProtocolUtil.Skip(iprot, field_.Type)
						Exit Select
				End Select
				iprot.ReadFieldEnd()
			End While
			iprot.ReadStructEnd()
		End Sub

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
		''' Each field is written on its own when its value is non-null and its flag is set. A
		''' property assigned Nothing is therefore omitted, and a new instance with nothing assigned
		''' writes only the Stop marker.
		''' </summary>
		Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
			Dim struc As New TStruct("getResourceApplicationData_args")
			oprot.WriteStructBegin(struc)
			Dim field As New TField()
			' With AndAlso, the flag is checked only when the value is non-null; both must hold.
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
			' Ends the struct so a reader's loop stops after the fields present.
			oprot.WriteFieldStop()
			oprot.WriteStructEnd()
		End Sub

		''' <summary>
		''' Appends the strings directly, so Nothing shows as empty text, as in
		''' "AuthenticationToken: ,Guid: abc".
		''' </summary>
		Public Overrides Function ToString() As String
			Dim __sb As New StringBuilder("getResourceApplicationData_args(")
			__sb.Append("AuthenticationToken: ")
			__sb.Append(AuthenticationToken)
			__sb.Append(",Guid: ")
			__sb.Append(Guid)
			__sb.Append(")")
			Return __sb.ToString()
		End Function

	End Class


	''' <summary>
	''' Outcome of the application-data call: a Type.LazyMap struct on success (field 0) or one of
	''' the same three exception structs.
	''' </summary>
	<Serializable> _
	Public Class getResourceApplicationData_result
		Implements TBase
		<Serializable> _
		Public Structure Isset
			Public success As Boolean
			Public userException As Boolean
			Public systemException As Boolean
			Public notFoundException As Boolean
		End Structure

		Public __isset As Isset

		Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
			iprot.ReadStructBegin()

			While True
				Dim field_ As TField = iprot.ReadFieldBegin()
				If field_.Type = TType.Stop Then
					Exit While
				End If

				Select Case field_.ID
					Case 0
						If field_.Type = TType.Struct Then
							' For ID 0 the expected wire type is Struct, not String, and the map
							' is filled by its own Read.
							Success = New Type.LazyMap()
							Success.Read(iprot)
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					Case 1
						If field_.Type = TType.Struct Then
							UserException = New [Error].EDAMUserException()
							UserException.Read(iprot)
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					Case 2
						If field_.Type = TType.Struct Then
							SystemException = New [Error].EDAMSystemException()
							SystemException.Read(iprot)
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					Case 3
						If field_.Type = TType.Struct Then
							NotFoundException = New [Error].EDAMNotFoundException()
							NotFoundException.Read(iprot)
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					Case Else
						TProtocolUtil.Skip(iprot, field_.Type)
						Exit Select
				End Select
				iprot.ReadFieldEnd()
			End While
			iprot.ReadStructEnd()
		End Sub

		''' <summary>
		''' Assigning a map raises the success flag; the map object is stored as given.
		''' </summary>
		Private _success As Type.LazyMap
		Public Property Success() As Type.LazyMap
			Get
				Return _success
			End Get
			Set(ByVal value As Type.LazyMap)
				__isset.success = True
				Me._success = value
			End Set
		End Property

		Private _userException As [Error].EDAMUserException
		Public Property UserException() As [Error].EDAMUserException
			Get
				Return _userException
			End Get
			Set(ByVal value As [Error].EDAMUserException)
				__isset.userException = True
				Me._userException = value
			End Set
		End Property

		Private _systemException As [Error].EDAMSystemException
		Public Property SystemException() As [Error].EDAMSystemException
			Get
				Return _systemException
			End Get
			Set(ByVal value As [Error].EDAMSystemException)
				__isset.systemException = True
				Me._systemException = value
			End Set
		End Property

		Private _notFoundException As [Error].EDAMNotFoundException
		Public Property NotFoundException() As [Error].EDAMNotFoundException
			Get
				Return _notFoundException
			End Get
			Set(ByVal value As [Error].EDAMNotFoundException)
				__isset.notFoundException = True
				Me._notFoundException = value
			End Set
		End Property


		Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
			Dim struc As New TStruct("getResourceApplicationData_result")
			oprot.WriteStructBegin(struc)
			Dim field As New TField()

			' Same priority chain as the alternate-data result, but Success is written as a nested
			' struct through its own Write.
			If __isset.success Then
				If Success IsNot Nothing Then
					field.Name = "Success"
					' Tagged Struct to match the Struct type check in Read at ID 0.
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

		''' <summary>
		''' Unlike the byte-array result, Success here is null-checked and printed through its own
		''' ToString.
		''' </summary>
		Public Overrides Function ToString() As String
			Dim __sb As New StringBuilder("getResourceApplicationData_result(")
			__sb.Append("Success: ")
			If Success Is Nothing Then
				__sb.Append("<null>")
			Else
				__sb.Append(Success.ToString())
			End If
			__sb.Append(",UserException: ")
			If UserException Is Nothing Then
				__sb.Append("<null>")
			Else
				__sb.Append(UserException.ToString())
			End If
			__sb.Append(",SystemException: ")
			If SystemException Is Nothing Then
				__sb.Append("<null>")
			Else
				__sb.Append(SystemException.ToString())
			End If
			__sb.Append(",NotFoundException: ")
			If NotFoundException Is Nothing Then
				__sb.Append("<null>")
			Else
				__sb.Append(NotFoundException.ToString())
			End If
			__sb.Append(")")
			Return __sb.ToString()
		End Function

	End Class


	''' <summary>
	''' Request for a single application-data entry: token (1), guid (2) and key (3), all strings.
	''' </summary>
	<Serializable> _
	Public Class getResourceApplicationDataEntry_args
		Implements TBase
		<Serializable> _
		Public Structure Isset
			Public authenticationToken As Boolean
			Public guid As Boolean
			Public key As Boolean
		End Structure

		Public __isset As Isset

		''' <summary>
		''' Reads up to three string fields, skipping mistyped or unknown ones; fields that never
		''' arrive leave their property Nothing and their flag False.
		''' </summary>
		Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
			iprot.ReadStructBegin()

			While True
				Dim field_ As TField = iprot.ReadFieldBegin()
				If field_.Type = TType.Stop Then
					Exit While
				End If

				Select Case field_.ID
					Case 1
						If field_.Type = TType.String Then
							AuthenticationToken = iprot.ReadString()
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					Case 2
						If field_.Type = TType.String Then
							Guid = iprot.ReadString()
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					Case 3
						If field_.Type = TType.String Then
							' Key is field 3; an ID 3 with a non-String type is skipped and leaves
							' Key unset.
							Key = iprot.ReadString()
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					Case Else
						TProtocolUtil.Skip(iprot, field_.Type)
						Exit Select
				End Select
				iprot.ReadFieldEnd()
			End While
			iprot.ReadStructEnd()
		End Sub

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
		''' Writes token, guid and key in ID order, each only when non-null and flagged, so any
		''' subset of the three may appear.
		''' </summary>
		Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
			Dim struc As New TStruct("getResourceApplicationDataEntry_args")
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
			oprot.WriteFieldStop()
			oprot.WriteStructEnd()
		End Sub

		''' <summary>
		''' Nothing values append as empty text, so a missing key yields "Key: )".
		''' </summary>
		Public Overrides Function ToString() As String
			Dim __sb As New StringBuilder("getResourceApplicationDataEntry_args(")
			__sb.Append("AuthenticationToken: ")
			__sb.Append(AuthenticationToken)
			__sb.Append(",Guid: ")
			__sb.Append(Guid)
			__sb.Append(",Key: ")
			__sb.Append(Key)
			__sb.Append(")")
			Return __sb.ToString()
		End Function

	End Class


	''' <summary>
	''' Outcome of the entry call: a plain string on success (field 0) or one of the three exception
	''' structs.
	''' </summary>
	<Serializable> _
	Public Class getResourceApplicationDataEntry_result
		Implements TBase
		<Serializable> _
		Public Structure Isset
			Public success As Boolean
			Public userException As Boolean
			Public systemException As Boolean
			Public notFoundException As Boolean
		End Structure

		Public __isset As Isset

		Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
			iprot.ReadStructBegin()

			While True
				Dim field_ As TField = iprot.ReadFieldBegin()
				If field_.Type = TType.Stop Then
					Exit While
				End If

				Select Case field_.ID
					Case 0
						If field_.Type = TType.String Then
							' Read as text with ReadString, where the alternate-data result reads
							' ID 0 with ReadBinary.
							Success = iprot.ReadString()
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					Case 1
						If field_.Type = TType.Struct Then
							UserException = New [Error].EDAMUserException()
							UserException.Read(iprot)
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					Case 2
						If field_.Type = TType.Struct Then
							SystemException = New [Error].EDAMSystemException()
							SystemException.Read(iprot)
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					Case 3
						If field_.Type = TType.Struct Then
							NotFoundException = New [Error].EDAMNotFoundException()
							NotFoundException.Read(iprot)
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					Case Else
						TProtocolUtil.Skip(iprot, field_.Type)
						Exit Select
				End Select
				iprot.ReadFieldEnd()
			End While
			iprot.ReadStructEnd()
		End Sub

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

		Private _userException As [Error].EDAMUserException
		Public Property UserException() As [Error].EDAMUserException
			Get
				Return _userException
			End Get
			Set(ByVal value As [Error].EDAMUserException)
				__isset.userException = True
				Me._userException = value
			End Set
		End Property

		Private _systemException As [Error].EDAMSystemException
		Public Property SystemException() As [Error].EDAMSystemException
			Get
				Return _systemException
			End Get
			Set(ByVal value As [Error].EDAMSystemException)
				__isset.systemException = True
				Me._systemException = value
			End Set
		End Property

		Private _notFoundException As [Error].EDAMNotFoundException
		Public Property NotFoundException() As [Error].EDAMNotFoundException
			Get
				Return _notFoundException
			End Get
			Set(ByVal value As [Error].EDAMNotFoundException)
				__isset.notFoundException = True
				Me._notFoundException = value
			End Set
		End Property


		Public Sub Write(ByVal oprot As TProtocol) Implements TBase.Write
			Dim struc As New TStruct("getResourceApplicationDataEntry_result")
			oprot.WriteStructBegin(struc)
			Dim field As New TField()

			' Only the first flagged member is considered; a flagged but Nothing Success
			' suppresses every other field.
			If __isset.success Then
				If Success IsNot Nothing Then
					field.Name = "Success"
					field.Type = TType.String
					field.ID = 0
					oprot.WriteFieldBegin(field)
					' Written with WriteString to match the ReadString used at ID 0.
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
			oprot.WriteFieldStop()
			oprot.WriteStructEnd()
		End Sub

		Public Overrides Function ToString() As String
			Dim __sb As New StringBuilder("getResourceApplicationDataEntry_result(")
			__sb.Append("Success: ")
			' Success is appended directly, so Nothing prints as empty text while the exceptions
			' print "<null>".
			__sb.Append(Success)
			__sb.Append(",UserException: ")
			If UserException Is Nothing Then
				__sb.Append("<null>")
			Else
				__sb.Append(UserException.ToString())
			End If
			__sb.Append(",SystemException: ")
			If SystemException Is Nothing Then
				__sb.Append("<null>")
			Else
				__sb.Append(SystemException.ToString())
			End If
			__sb.Append(",NotFoundException: ")
			If NotFoundException Is Nothing Then
				__sb.Append("<null>")
			Else
				__sb.Append(NotFoundException.ToString())
			End If
			__sb.Append(")")
			Return __sb.ToString()
		End Function

	End Class

	<Serializable> _
	Partial Public Class getResourceAttributes_args
		Implements TBase

		''' <summary>
		''' Assigned through the AuthenticationToken and Guid properties when Read finds those
		''' fields.
		''' </summary>
		Public __isset As Isset
		''' <summary>
		''' Backing store for the token read from field 1.
		''' </summary>
		Private _authenticationToken As String
		''' <summary>
		''' Backing store for the guid read from field 2.
		''' </summary>
		Private _guid As String

		''' <summary>
		''' Same pattern as the application-data request: string fields 1 and 2 are taken through
		''' their properties, and all other fields are skipped until Stop.
		''' </summary>
		Public Sub Read(ByVal iprot As TProtocol) Implements TBase.Read
			iprot.ReadStructBegin()

			While True
				Dim field_ As TField = iprot.ReadFieldBegin()
				If field_.Type = TType.Stop Then
					Exit While
				End If

				Select Case field_.ID
					Case 1
						If field_.Type = TType.String Then
							' Assigning through the property instead of the backing field keeps
							' any setter logic for the token in effect.
							AuthenticationToken = iprot.ReadString()
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					Case 2
						If field_.Type = TType.String Then
							Guid = iprot.ReadString()
						Else
							TProtocolUtil.Skip(iprot, field_.Type)
						End If
						Exit Select
					Case Else
						TProtocolUtil.Skip(iprot, field_.Type)
						Exit Select
				End Select
				iprot.ReadFieldEnd()
			End While
			iprot.ReadStructEnd()
		End Sub

		''' <summary>
		''' Lists both strings without null markers, so an unset guid shows as "Guid: )".
		''' </summary>
		Public Overrides Function ToString() As String
			Dim __sb As New StringBuilder("getResourceAttributes_args(")
			__sb.Append("AuthenticationToken: ")
			__sb.Append(AuthenticationToken)
			__sb.Append(",Guid: ")
			__sb.Append(Guid)
			__sb.Append(")")
			Return __sb.ToString()
		End Function

	End Class

End Class
