' Data contracts for one subscriber's activity. Activity pairs an email string with a single
' ActivityResult, and ActivityResult holds that event's action, timestamp, url and ip under the
' matching JSON names. Every value is a plain string, so no date or address parsing happens here.
Option Strict On
Imports System.Runtime.Serialization


Namespace Lists

<DataContract()>
Public Class Activity
	Private m_Email As String
	''' <summary>
	''' Holds one result rather than a list, so each Activity carries a single event.
	''' </summary>
	Private m_Activity_Result As ActivityResult


	<DataMember(Name:="email")>
	Public Property Email() As String
		Get
			Return m_Email
		End Get
		Set(ByVal value As String)
			m_Email = value
		End Set
	End Property

	<DataMember(Name:="activity")>
	Public Property Activity() As ActivityResult
		Get
			Return m_Activity_Result
		End Get
		Set(ByVal value As ActivityResult)
			m_Activity_Result = value
		End Set
	End Property


End Class

<DataContract()>
Public Class ActivityResult
	Private m_Action As String
	''' <summary>
	''' Kept as the text the service sends, so callers must parse it into a date themselves.
	''' </summary>
	Private m_Timestamp As String
	Private m_Url As String
	Private m_Ip As String

	<DataMember(Name:="action")>
	Public Property Action() As String
		Get
			Return m_Action
		End Get
		Set(ByVal value As String)
			m_Action = value
		End Set
	End Property

	<DataMember(Name:="timestamp")>
	Public Property Timestamp() As String
		Get
			Return m_Timestamp
		End Get
		Set(ByVal value As String)
			m_Timestamp = value
		End Set
	End Property

	<DataMember(Name:="url")>
	Public Property Url() As String
		Get
			Return m_Url
		End Get
		Set(ByVal value As String)
			m_Url = value
		End Set
	End Property

	<DataMember(Name:="ip")>
	Public Property Ip() As String
		Get
			Return m_Ip
		End Get
		Set(ByVal value As String)
			m_Ip = value
		End Set
	End Property
End Class


End Namespace
