' Carries the folder_id returned in a folder-add reply, mapped by DataContract serialization onto
' the integer NewFolderId.
Imports System.Runtime.Serialization


Namespace Folders
<DataContract()> _
Public Class FolderAddResult
	Private m_NewFolderId As Integer

	<DataMember(Name:="folder_id")> _
	Public Property NewFolderId() As Integer
		Get
			Return m_NewFolderId
		End Get
		Set(value As Integer)
			m_NewFolderId = value
		End Set
	End Property
End Class
End Namespace
