' Lists the framework's users in a sorted drop-down, keeping only those whose role and status are
' switched on through the Show* properties. Populate builds two pipe-delimited name lists from the
' flags. It keeps a user only when the text of both its Role and its Status occurs in the matching
' list. All flags start True, so by default every user is listed; set them before calling
' Populate.
Imports Act.UI

Namespace ACTExpo.Controls
Public Class cboACTUsers
    Inherits System.Windows.Forms.ComboBox
#Region "Private Constants"
    Private Const cMaxRoleNumber As Short = 4
#End Region

#Region "Private Member Variables"
    ''' <summary>
    ''' One flag per role group; each True flag adds that group's names to the text returned by
    ''' GetIncludedRolesList.
    ''' </summary>
    Private m_bBrowseRole As Boolean = True
    Private m_bRestrictedRole As Boolean = True
    Private m_bStandardRole As Boolean = True
    Private m_bManagerRole As Boolean = True
    Private m_bAdministratorRole As Boolean = True

    Private m_bActive As Boolean = True
    Private m_bInactive As Boolean = True
#End Region

    Public Sub New()
        ' This call is required by the Windows.Forms Form Designer.
        '
        InitializeComponent()

        Me.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Sorted = True

    End Sub

    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Control main component:
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#Region "Public Methods"

    ''' <summary>
    ''' Items is not cleared here, so each call appends to whatever the combo already holds. No
    ''' DisplayMember is set, so each added User shows as its ToString text.
    ''' </summary>
    Public Sub Populate(ByVal ACTAPP As ActApplication)
        Dim i As Integer
        Dim sRoleList As String
        Dim sStatusList As String
        Dim UserTemp As Act.Framework.Users.User

        sRoleList = GetIncludedRolesList()
        sStatusList = GetIncludedStatusesList()

        'Initialize the user for iteration:
        For i = 0 To ACTAPP.ActFramework.Users.Users.GetUpperBound(0)
            UserTemp = ACTAPP.ActFramework.Users.Users(i)
            ' This is a substring test. Example: with only ShowManagerRole True the list is
            ' |Manager|Responsable|, so a user whose role text is Manager is found at index 1 and
            ' kept, while Standard gives -1. With every role flag False the list is empty and no
            ' user is added.
            If sRoleList.IndexOf(UserTemp.Role.ToString) <> -1 Then
                If sStatusList.IndexOf(UserTemp.Status.ToString) <> -1 Then
                    Me.Items.Add(UserTemp)
                End If
            End If
        Next i


    End Sub

    ''' <summary>
    ''' Each enabled role contributes several alternative names between pipes, so the role text can
    ''' match any one of them.
    ''' </summary>
    Private Function GetIncludedRolesList() As String
        Dim sList As New System.Text.StringBuilder

        If m_bBrowseRole Then
            sList.Append("|Browse|Bladeren|Durchsuchen|Parcourir|")
        End If

        If m_bRestrictedRole Then
            sList.Append("|Restricted|Beperkte|Eingeschränkt|Restreint|")
        End If

        If m_bStandardRole Then
            sList.Append("|Standard|Standaard|")
        End If

        If m_bManagerRole Then
            sList.Append("|Manager|Responsable|")
        End If

        If m_bAdministratorRole Then
            sList.Append("|Administrator|Beheerder|Administrateur|Verwalter|")
        End If

        Return sList.ToString
    End Function

    ''' <summary>
    ''' With both flags True the result is |Active||Inactive|; with both False it is empty and
    ''' Populate adds no one.
    ''' </summary>
    Private Function GetIncludedStatusesList() As String
        Dim sList As New System.Text.StringBuilder

        If m_bActive Then
            sList.Append("|Active|")
        End If

        If m_bInactive Then
            sList.Append("|Inactive|")
        End If

        Return sList.ToString
    End Function

#End Region

#Region "Public Properties"
    <ComponentModel.Description("Indicates whether users with Browse role should be displayed")> _
    Public Property ShowBrowseRole() As Boolean
        Get
            Return (m_bBrowseRole)
        End Get
        Set(ByVal Value As Boolean)
            m_bBrowseRole = Value
        End Set
    End Property
    <ComponentModel.Description("Indicates whether users with Restricted role should be displayed")> _
    Public Property ShowRestrictedRole() As Boolean
        Get
            Return (m_bRestrictedRole)
        End Get
        Set(ByVal Value As Boolean)
            m_bRestrictedRole = Value
        End Set
    End Property
    <ComponentModel.Description("Indicates whether users with Standard role should be displayed")> _
    Public Property ShowStandardRole() As Boolean
        Get
            Return (m_bStandardRole)
        End Get
        Set(ByVal Value As Boolean)
            m_bStandardRole = Value
        End Set
    End Property
    <ComponentModel.Description("Indicates whether users with Manager role should be displayed")> _
    Public Property ShowManagerRole() As Boolean
        Get
            Return (m_bManagerRole)
        End Get
        Set(ByVal Value As Boolean)
            m_bManagerRole = Value
        End Set
    End Property
    <ComponentModel.Description("Indicates whether users with Administrator role should be displayed")> _
    Public Property ShowAdministratorRole() As Boolean
        Get
            Return (m_bAdministratorRole)
        End Get
        Set(ByVal Value As Boolean)
            m_bAdministratorRole = Value
        End Set
    End Property
    <ComponentModel.Description("Indicates whether active users should be displayed")> _
    Public Property ShowActiveUsers() As Boolean
        Get
            Return (m_bActive)
        End Get
        Set(ByVal Value As Boolean)
            m_bActive = Value
        End Set
    End Property
    <ComponentModel.Description("Indicates whether active users should be displayed")> _
    Public Property ShowInactiveUsers() As Boolean
        Get
            Return (m_bInactive)
        End Get
        Set(ByVal Value As Boolean)
            m_bInactive = Value
        End Set
    End Property
#End Region


End Class

End Namespace
