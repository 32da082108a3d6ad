Option Strict On

Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.CustomEntities
Imports Act.Framework.MutableEntities
Imports Act.UI
Imports Fenmelix.ACTExpo.CustomDatabase

''' <summary>
''' Resolves the fields of the activities table and reads or writes them on MCActivity records.
''' Construction throws unless the table exists and every field in FieldList resolves.
''' </summary>
Public Class MCActivityEntityManager

#Region "FIELDS"

    Friend Const TableName As String = "EXPO_MCACTIVITIES"

    ''' <summary>
    ''' Fields are found by the DisplayName of each CustomField, ignoring case, so changing a
    ''' display name here breaks every read and write of that column.
    ''' </summary>
    Public Shared CampaignIdField As New CustomField("CAMPAIGN_ID", "Campaign ID", "CampaignID", Act.Framework.Database.FieldDataType.String)
    Public Shared ActionField As New CustomField("ACTION", "Action", "Action", Act.Framework.Database.FieldDataType.String)
    Public Shared UrlField As New CustomField("URL", "URL", "URL", Act.Framework.Database.FieldDataType.String)
    Public Shared ActionDateField As New CustomField("ACTION_DATE", "Action Date", "ActionDate", Act.Framework.Database.FieldDataType.Date)

    ''' <summary>
    ''' isTableComplete checks only these fields. A field left out of this list is never
    ''' verified and reads as Nothing if the table lacks it.
    ''' </summary>
    Public Shared FieldList As New List(Of CustomField) From {
        CampaignIdField,
        ActionField,
        UrlField,
        ActionDateField}

#End Region ' FIELDS

    ' REGION INITIALIZES THE ENTITY MANAGER

#Region "INITIALIZE"

    ''' <summary> Create a new MCActivity entity manager </summary>
    Public Sub New()
        If ActApplication.Instance Is Nothing Then Throw New Exception("Can't initialize the MCActivityEntityManager. No framework provided through the Act! application.")
        Me._actFM = ActApplication.Instance.ActFramework
        Me.InitializeManager()
    End Sub

    ''' <summary> Create a new MCActivity entity manager with a given Act! framework </summary>
    Public Sub New(ByVal actFM As Act.Framework.ActFramework)
        ' With Nothing, the running Act! application's framework is used. If there is no
        ' running application, this throws.
        If actFM Is Nothing Then
            If ActApplication.Instance Is Nothing Then Throw New Exception("Can't initialize the MCActivityEntityManager. No framework provided through the Act! application.")
            Me._actFM = ActApplication.Instance.ActFramework
        Else
            Me._actFM = actFM
        End If
        Me.InitializeManager()
    End Sub

#End Region ' INITIALIZE


#Region "MAIN PROPERTIES AND VARIABLES"

    Private _actFM As ActFramework
    Private _mgr As CustomSubEntityManager(Of MCActivity)
    Private _ced As CustomEntityDescriptor

#Region "PRIVATE PROPERTIES AND VARIABLES"

    Private Sub InitializeManager()
        Try
            ' Errors here are swallowed. _ced then stays Nothing, and the failure surfaces
            ' below as the "Unable to get manager" exception.
            _ced = Me._actFM.CustomEntities.GetCustomEntityDescriptor(TableName)
        Catch ex As Exception
            ' silently goes on ...
        End Try
        If Not _ced Is Nothing Then
            Me._mgr = Me._actFM.CustomEntities.GetSubEntityManager(Of MCActivity)(_ced)
        End If
        ' The completeness check must come after _mgr is set, because field lookups go through
        ' the Manager property. Without it, every field would look missing.
        If Me._mgr Is Nothing Then
            Throw New Exception("Can't initialize the MCActivityEntityManager. Unable to get manager.")
        ElseIf Not Me.isTableComplete Then
            Throw New Exception("The table exists but it is not complete.")
        End If
    End Sub

#End Region ' PRIVATE PROPERTIES AND VARIABLES

#Region "PUBLIC PROPERTIES AND VARIABLES"

    ''' <summary> Get or set the manager for this entity manager </summary>
    ''' <value> A custom sub entity manager </value>
    Public Property Manager As CustomSubEntityManager(Of MCActivity)
        Get
            Return Me._mgr
        End Get
        Set(ByVal value As CustomSubEntityManager(Of MCActivity))
            ' A manager assigned here is not rechecked for completeness. Assigning Nothing
            ' makes every read return Nothing and every write a no-op.
            Me._mgr = value
        End Set
    End Property

    ''' <summary> Check if the table is complete </summary>
    Public ReadOnly Property isTableComplete As Boolean
        Get
            Dim _flag As Boolean = True
            ' Returns False at the first unresolved field. An empty FieldList would count as
            ' complete.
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

    ''' <summary> Retrieve the value for a specific custom field and the given activity </summary>
    ''' <param name="cf"> Custom field to be retrieved </param>
    ''' <param name="activity"> MCActivity </param>
    Friend Function GetFieldValue(ByVal cf As CustomField, ByVal activity As MCActivity) As Object
        Dim _fdesc As DBFieldDescriptor = Nothing
        If Not cf Is Nothing Then
            _fdesc = Me.GetFieldDescriptor(cf)
        End If
        ' A Nothing field, or one the table lacks, reads as Nothing instead of throwing.
        If _fdesc Is Nothing Then
            Return Nothing
        Else
            Return _fdesc.GetValue(activity)
        End If
    End Function

    ''' <summary> Set the custom field to a specific value </summary>
    ''' <param name="cf"> Custom field to be set </param>
    ''' <param name="action"> MCActivity </param>
    Friend Sub SetFieldValue(ByVal cf As CustomField, ByVal action As MCActivity, ByVal value As Object)
        Dim _fdesc As DBFieldDescriptor = Nothing
        If Not cf Is Nothing Then
            _fdesc = Me.GetFieldDescriptor(cf)
        End If
        ' Writes to unresolved or Nothing fields are silently dropped.
        If Not _fdesc Is Nothing Then _fdesc.SetValue(action, value)
    End Sub

    ''' <summary> Retrieve the field according to a given definition </summary>
    ''' <param name="cf"> Custom field definition to be retrieved </param>
    Public Function GetFieldDescriptor(ByVal cf As CustomField) As DBFieldDescriptor
        Dim _fdesc As DBFieldDescriptor = Nothing
        If Not Me.Manager Is Nothing Then
            ' Scans every descriptor on each call, so each property access costs one pass over
            ' the table's fields. The first case-insensitive match wins, and cf must not be
            ' Nothing while a manager is set.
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
