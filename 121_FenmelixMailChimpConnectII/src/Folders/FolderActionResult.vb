' Carries the boolean complete flag of a folder action's reply, filled by DataContract
' serialization from the JSON field complete.
Imports System.Runtime.Serialization


Namespace Folders
<DataContract()> _
Public Class FolderActionResult
	Private m_Complete As Boolean

	<DataMember(Name:="complete")> _
	Public Property [Complete]() As Boolean
		Get
			Return m_Complete
		End Get
		Set(value As Boolean)
			m_Complete = value
		End Set
	End Property
End Class
End Namespace
