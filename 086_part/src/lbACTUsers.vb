' List of users taken from the given ActApplication's framework, filtered by role and status
' through seven designer-visible flags that all start True. The two private list builders join the
' enabled role and status names, with localized spellings, into pipe-separated strings. Populate
' builds both strings once and appends each framework user whose role and status match, adding the
' User object itself. Matching here ignores case, and a status must match a whole pipe-delimited
' entry while a role may match any substring. Existing items are kept, so each call only appends.
Imports System.ComponentModel
Imports Act.Framework.extensions
Imports Act.Framework.data

Public Class lbACTUsers

    'Constants -hard wired value so that it does not have to be declared elsewhere
    Const cMaxRoleNumber As Short = 4

    'Default role property settings
    Private m_bBrowseRole As Boolean = True
    Private m_bRestrictedRole As Boolean = True
    Private m_bStandardRole As Boolean = True
    Private m_bManagerRole As Boolean = True
    Private m_bAdministratorRole As Boolean = True
    ''' <summary>
    ''' Status filters, on by default like the roles; with both off the status string is empty and
    ''' Populate adds no users.
    ''' </summary>
    Private m_bActive As Boolean = True
    Private m_bInactive As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required for the Windows Form Designer
        InitializeComponent()

        'Add any initialization code below this line
        Sorted = True

    End Sub

    Sub Populate(ByVal ACTAPP As Act.UI.ActApplication)
        Dim loUser As Act.Framework.Users.User
        Dim lsRoles As String
        Dim lsStatuses As String

        'Get the roles and statuses that should be displayed
        lsRoles = GetIncludedRolesList()
        lsStatuses = GetIncludedStatusesList()

        'Populate the list with Users that have the matching roles AND Status
        With ACTAPP
            For Each loUser In .ActFramework.Users.Users
                ' Both sides are lowercased, so role names match regardless of case; the role name
                ' is not wrapped in pipes, so it matches anywhere inside the enabled names.
                If lsRoles.ToLower.IndexOf(loUser.Role.ToString().ToLower) <> -1 Then
                    ' Wrapping the status in pipes forces a whole-entry match: with only
                    ' ShowInactiveUsers on, Active becomes |active|, which is not found in
                    ' |inactive|inactif|unaktiviert|inactief| even though active occurs inside
                    ' inactive.
                    If lsStatuses.ToLower.IndexOf("|" & loUser.Status.ToString().ToLower & "|") <> -1 Then
                        Me.Items.Add(loUser)
                    End If
                End If
            Next
        End With

    End Sub

    Private Function GetIncludedRolesList() As String
        Dim sIncludedRoles As String = String.Empty

        If m_bBrowseRole Then sIncludedRoles &= "|Browse|Bladeren|Durchsuchen|Parcourir|"
        If m_bRestrictedRole Then sIncludedRoles &= "|Restricted|Beperkte|Eingeschränkt|Restreint|"
        If m_bStandardRole Then sIncludedRoles &= "|Standard|Standaard|"
        If m_bManagerRole Then sIncludedRoles &= "|Manager|Responsable|"
        If m_bAdministratorRole Then sIncludedRoles &= "|Administrator|Beheerder|Administrateur|Verwalter|"

        Return sIncludedRoles

    End Function

    Private Function GetIncludedStatusesList() As String
        Dim sIncludedStatuses As String = String.Empty

        ' Unlike the role list, the status entries here also carry localized spellings, so a user
        ' whose status text is any of them is included.
        If m_bActive Then sIncludedStatuses &= "|Active|Actif|Aktiv|Actief|"
        If m_bInactive Then sIncludedStatuses &= "|Inactive|Inactif|Unaktiviert|Inactief|"

        Return sIncludedStatuses

    End Function

    <Description("Indicates whether users with Browse role should be displayed")> Public Property ShowBrowseRole() As Boolean

        Get
            Return m_bBrowseRole
        End Get

        Set(ByVal Value As Boolean)
            m_bBrowseRole = Value
        End Set

    End Property

    <Description("Indicates whether users with Restricted role should be displayed")> Public Property ShowRestrictedRole() As Boolean

        Get
            Return m_bRestrictedRole
        End Get

        Set(ByVal Value As Boolean)
            m_bRestrictedRole = Value
        End Set

    End Property

    <Description("Indicates whether users with Standard role should be displayed")> Public Property ShowStandardRole() As Boolean

        Get
            Return m_bStandardRole
        End Get

        Set(ByVal Value As Boolean)
            m_bStandardRole = Value
        End Set

    End Property

    <Description("Indicates whether users with Manager role should be displayed")> Public Property ShowManagerRole() As Boolean

        Get
            Return m_bManagerRole
        End Get

        Set(ByVal Value As Boolean)
            m_bManagerRole = Value
        End Set

    End Property

    <Description("Indicates whether users with Administrator role should be displayed")> Public Property ShowAdministratorRole() As Boolean

        Get
            Return m_bAdministratorRole
        End Get

        Set(ByVal Value As Boolean)
            m_bAdministratorRole = Value
        End Set

    End Property

    ''' <summary>
    ''' Setters only store the flag; the filter is applied at the next Populate call, and the
    ''' Description text is what the designer's property grid shows.
    ''' </summary>
    <Description("Indicates whether active users should be displayed")> Public Property ShowActiveUsers() As Boolean

        Get
            Return m_bActive
        End Get

        Set(ByVal Value As Boolean)
            m_bActive = Value
        End Set

    End Property

    <Description("Indicates whether active users should be displayed")> Public Property ShowInactiveUsers() As Boolean

        Get
            Return m_bInactive
        End Get

        Set(ByVal Value As Boolean)
            m_bInactive = Value
        End Set

    End Property

End Class
