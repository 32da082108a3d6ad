' Holds the four string fields of an error reply, filled by DataContract serialization from the
' JSON names status, code, name and error. MailChimpAPIException keeps one of these and reads its
' Code to classify the failure.
Imports System.Runtime.Serialization

Namespace Errors
<DataContract()> _
Public Class ApiError
	Private m_Status As String
	Private m_Code As String
	Private m_Name As String
	Private m_Error As String

	<DataMember(Name:="status")> _
	Public Property Status() As String
		Get
			Return m_Status
		End Get
		Set(value As String)
			m_Status = value
		End Set
	End Property
	<DataMember(Name:="code")> _
	Public Property Code() As String
		Get
			Return m_Code
		End Get
		Set(value As String)
			m_Code = value
		End Set
	End Property
	<DataMember(Name:="name")> _
	Public Property Name() As String
		Get
			Return m_Name
		End Get
		Set(value As String)
			m_Name = value
		End Set
	End Property
	''' <summary>
	''' Bracketed because Error is a Visual Basic keyword; the name on the wire stays error.
	''' </summary>
	<DataMember(Name:="error")> _
	Public Property [Error]() As String
		Get
			Return m_Error
		End Get
		Set(value As String)
			m_Error = value
		End Set
	End Property
End Class
End Namespace
