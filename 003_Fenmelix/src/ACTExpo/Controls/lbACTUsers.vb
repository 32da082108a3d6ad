' Fills a list box with users of an ACT application, keeping only those whose role and status are
' enabled by the Show properties. Populate builds pipe-delimited lists of accepted role and status
' names from the flags, in several languages so localized text also matches, then tests each user
' against them case-insensitively. The flags must be set before Populate runs; changing one later
' does not refilter items already added.
Namespace ACTExpo.Controls
	Public Class lbACTUsers : Inherits ListBox

		' Class Constants
		Private Const cMaxRoleNumber As Int16 = 4


		' Class Member Variables
		Private m_bBrowseRole As Boolean = True
		''' <summary>
		''' Every role and status flag starts True, so a default control accepts any role or status
		''' named in the lists below.
		''' </summary>
		Private m_bRestrictedRole As Boolean = True
		Private m_bStandardRole As Boolean = True
		Private m_bManagerRole As Boolean = True
		Private m_bAdministratorRole As Boolean = True
		Private m_bActive As Boolean = True
		Private m_bInactive As Boolean = True

#Region " Constructor "
		Public Sub New()
			MyBase.New()

			InitializeComponent()

			'' Sort users alphabetically
			Sorted = True

		End Sub
#End Region

#Region " Methods "
		''' <summary>
		''' Items are appended without clearing first, so a second call adds each matching user
		''' again.
		''' </summary>
		Public Sub Populate(ByVal ACTAPP As Act.UI.ActApplication)

			Dim intIdx As Integer
			Dim arrUser() As Act.Framework.Users.User
			Dim aUser As Act.Framework.Users.User
			Dim sIncludedRoles As String = GetIncludedRolesList()
			Dim sIncludedStatuses As String = GetIncludedStatusesList()

			' Populate the array of users
			arrUser = ACTAPP.ActFramework.Users.Users

			' Loop through each array element
			For intIdx = 0 To arrUser.GetUpperBound(0)

				' Make easy reference to this element 
				aUser = arrUser(intIdx)

				' Only include role defined by properties
				If sIncludedRoles.ToLower.IndexOf(aUser.Role.ToString.ToLower) <> -1 Then

					' Only include status defined by properties
					If sIncludedStatuses.ToLower.IndexOf("|" & aUser.Status.ToString.ToLower & "|") <> -1 Then

						' Add this user to the list
						Me.Items.Add(aUser)

					End If
				End If

			Next intIdx


		End Sub
		''' <summary>
		''' Appends one block per enabled role; with only Standard and Manager on, the result is
		''' "|Standard|Standaard||Manager|Responsable|". Populate looks for the lowercased role
		''' anywhere in this text, with no pipes around it, so "manager" is found at index 21.
		''' </summary>
		Private Function GetIncludedRolesList() As String

			Dim sbAnswer As New System.Text.StringBuilder

			If m_bBrowseRole = True Then
				sbAnswer.Append("|Browse|Bladeren|Durchsuchen|Parcourir|")
			End If

			If m_bRestrictedRole = True Then
				sbAnswer.Append("|Restricted|Beperkte|Eingeschränkt|Restreint|")
			End If

			If m_bStandardRole = True Then
				sbAnswer.Append("|Standard|Standaard|")
			End If

			If m_bManagerRole = True Then
				sbAnswer.Append("|Manager|Responsable|")
			End If

			If m_bAdministratorRole = True Then
				sbAnswer.Append("|Administrator|Beheerder|Administrateur|Verwalter|")
			End If

			Return sbAnswer.ToString

		End Function
		''' <summary>
		''' Populate wraps the status in pipes before searching, so "|active|" matches only a whole
		''' entry and is not found inside "|inactive|" when only inactive users are shown.
		''' </summary>
		Private Function GetIncludedStatusesList() As String

			Dim sbAnswer As New System.Text.StringBuilder

			If m_bActive = True Then
				sbAnswer.Append("|Active|Actif|Aktiv|Actief|")
			End If

			If m_bInactive = True Then
				sbAnswer.Append("|Inactive|Inactif|Unaktiviert|Inactief|")
			End If

			Return sbAnswer.ToString

		End Function
#End Region

#Region " Properties "
		''' <summary>
		''' The description appears in the designer's property grid; each Show flag adds or drops
		''' one block of names in the role or status list.
		''' </summary>
		<System.ComponentModel.Description("Indicates whether users with Browse role should be displayed")> _
		Public Property ShowBrowseRole() As Boolean
			Get
				Return m_bBrowseRole
			End Get
			Set(ByVal Value As Boolean)
				m_bBrowseRole = Value
			End Set
		End Property

		<System.ComponentModel.Description("Indicates whether users with Restricted role should be displayed")> _
		Public Property ShowRestrictedRole() As Boolean
			Get
				Return m_bRestrictedRole
			End Get
			Set(ByVal Value As Boolean)
				m_bRestrictedRole = Value
			End Set
		End Property

		<System.ComponentModel.Description("Indicates whether users with Standard role should be displayed")> _
		Public Property ShowStandardRole() As Boolean
			Get
				Return m_bStandardRole
			End Get
			Set(ByVal Value As Boolean)
				m_bStandardRole = Value
			End Set
		End Property

		<System.ComponentModel.Description("Indicates whether users with Manager role should be displayed")> _
		Public Property ShowManagerRole() As Boolean
			Get
				Return m_bManagerRole
			End Get
			Set(ByVal Value As Boolean)
				m_bManagerRole = Value
			End Set
		End Property

		<System.ComponentModel.Description("Indicates whether users with Administrator role should be displayed")> _
		Public Property ShowAdministratorRole() As Boolean
			Get
				Return m_bAdministratorRole
			End Get
			Set(ByVal Value As Boolean)
				m_bAdministratorRole = Value
			End Set
		End Property

		<System.ComponentModel.Description("Indicates whether active users should be displayed")> _
		Public Property ShowActiveUsers() As Boolean
			Get
				Return m_bActive
			End Get
			Set(ByVal Value As Boolean)
				m_bActive = Value
			End Set
		End Property

		<System.ComponentModel.Description("Indicates whether active users should be displayed")> _
		Public Property ShowInactiveUsers() As Boolean
			Get
				Return m_bInactive
			End Get
			Set(ByVal Value As Boolean)
				m_bInactive = Value
			End Set
		End Property

#End Region

	End Class


End Namespace
