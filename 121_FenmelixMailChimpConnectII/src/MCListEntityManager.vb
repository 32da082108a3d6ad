Option Strict On

Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.CustomEntities
Imports Act.Framework.MutableEntities
Imports Act.UI
Imports Fenmelix.ACTExpo.CustomDatabase

''' <summary>
''' Resolves the fields of the lists table and reads or writes them on MCList records.
''' MCResult.MCList creates one with the parameterless constructor, which throws if the table is
''' missing or incomplete.
''' </summary>
Public Class MCListEntityManager

#Region "FIELDS"

    Friend Const TableName As String = "EXPO_MCLISTS"

    ''' <summary>
    ''' Fields are found by DisplayName, ignoring case, so changing a display name here breaks
    ''' lookups, including the ListId filter used by MCResult.
    ''' </summary>
    Public Shared ListIdField As New CustomField("LIST_ID", "List ID", "ListID", Act.Framework.Database.FieldDataType.String)
    Public Shared ListNameField As New CustomField("LIST_NAME", "List Name", "Name", Act.Framework.Database.FieldDataType.String)

    ''' <summary>
    ''' isTableComplete checks only these two fields.
    ''' </summary>
    Public Shared FieldList As New List(Of CustomField) From {
        ListIdField,
        ListNameField}

#End Region ' FIELDS

    ' REGION INITIALIZES THE ENTITY MANAGER

#Region "INITIALIZE"

    ''' <summary> Create a new MCList entity manager </summary>
    Public Sub New()
        If ActApplication.Instance Is Nothing Then Throw New Exception("Can't initialize the MCListEntityManager. No framework provided through the Act! application.")
        Me._actFM = ActApplication.Instance.ActFramework
        Me.InitializeManager()
    End Sub

    ''' <summary> Create a new MCList entity manager with a given Act! framework </summary>
    Public Sub New(ByVal actFM As Act.Framework.ActFramework)
        ' With Nothing, the running Act! application's framework is used, and the absence of
        ' one throws.
        If actFM Is Nothing Then
            If ActApplication.Instance Is Nothing Then Throw New Exception("Can't initialize the MCListEntityManager. No framework provided through the Act! application.")
            Me._actFM = ActApplication.Instance.ActFramework
        Else
            Me._actFM = actFM
        End If
        Me.InitializeManager()
    End Sub

#End Region ' INITIALIZE


#Region "MAIN PROPERTIES AND VARIABLES"

    Private _actFM As ActFramework
    Private _mgr As CustomSubEntityManager(Of MCList)
    Private _ced As CustomEntityDescriptor

#Region "PRIVATE PROPERTIES AND VARIABLES"

    Private Sub InitializeManager()
        Try
            ' Errors here are swallowed. A missing table shows up below as the "Unable to get
            ' manager" exception.
            _ced = Me._actFM.CustomEntities.GetCustomEntityDescriptor(TableName)
        Catch ex As Exception
            ' silently goes on ...
        End Try
        If Not _ced Is Nothing Then
            Me._mgr = Me._actFM.CustomEntities.GetSubEntityManager(Of MCList)(_ced)
        End If
        ' This check has to follow the assignment of _mgr, because field lookups go through
        ' the Manager property.
        If Me._mgr Is Nothing Then
            Throw New Exception("Can't initialize the MCListEntityManager. Unable to get manager.")
        ElseIf Not Me.isTableComplete Then
            Throw New Exception("The table exists but it is not complete.")
        End If
    End Sub

#End Region ' PRIVATE PROPERTIES AND VARIABLES

#Region "PUBLIC PROPERTIES AND VARIABLES"

    ''' <summary> Get or set the manager for this entity manager </summary>
    ''' <value> A custom sub entity manager </value>
    Public Property Manager As CustomSubEntityManager(Of MCList)
        Get
            Return Me._mgr
        End Get
        Set(ByVal value As CustomSubEntityManager(Of MCList))
            ' A manager set here skips the completeness check. Nothing makes every read return
            ' Nothing.
            Me._mgr = value
        End Set
    End Property

    ''' <summary> Check if the table is complete </summary>
    Public ReadOnly Property isTableComplete As Boolean
        Get
            Dim _flag As Boolean = True
            ' Stops at the first unresolved field. An empty FieldList would report complete.
            For Each _def As CustomField In FieldList
                Dim _fdesc As DBFieldDescriptor = Me.GetFieldDescriptor(_def)
                If _fdesc Is Nothing Then
                    _flag = False
                    Exit For
                End If
            Next
            Return _flag
        End Get
    End Property

#End Region ' PUBLIC PROPERTIES AND VARIABLES

#End Region ' MAIN PROPERTIES AND VARIABLES


#Region "HELPER FUNCTIONS"

    ''' <summary> Retrieve the value for a specific custom field and the given list </summary>
    ''' <param name="cf"> Custom field to be retrieved </param>
    ''' <param name="list"> MCList </param>
    Friend Function GetFieldValue(ByVal cf As CustomField, ByVal list As MCList) As Object
        Dim _fdesc As DBFieldDescriptor = Nothing
        If Not cf Is Nothing Then
            _fdesc = Me.GetFieldDescriptor(cf)
        End If
        ' An unresolved or Nothing field reads as Nothing rather than throwing.
        If _fdesc Is Nothing Then
            Return Nothing
        Else
            Return _fdesc.GetValue(list)
        End If
    End Function

    ''' <summary> Set the custom field to a specific value </summary>
    ''' <param name="cf"> Custom field to be set </param>
    ''' <param name="list"> MCList </param>
    Friend Sub SetFieldValue(ByVal cf As CustomField, ByVal list As MCList, ByVal value As Object)
        Dim _fdesc As DBFieldDescriptor = Nothing
        If Not cf Is Nothing Then
            _fdesc = Me.GetFieldDescriptor(cf)
        End If
        ' Writes to unresolved fields are dropped without error.
        If Not _fdesc Is Nothing Then _fdesc.SetValue(list, value)
    End Sub

    ''' <summary> Retrieve the field according to a given definition </summary>
    ''' <param name="cf"> Custom field definition to be retrieved </param>
    Public Function GetFieldDescriptor(ByVal cf As CustomField) As DBFieldDescriptor
        Dim _fdesc As DBFieldDescriptor = Nothing
        If Not Me.Manager Is Nothing Then
            ' Scans all descriptors on every call, and the first case-insensitive display name
            ' match wins.
            For Each _desc As DBFieldDescriptor In Me.Manager.GetFieldDescriptors()
                If _desc.DisplayName.ToLower = cf.DisplayName.ToLower Then
                    _fdesc = _desc
                    Exit For
                End If
            Next
        End If
        Return _fdesc
    End Function

#End Region ' HELPER FUNCTIONS


End Class
