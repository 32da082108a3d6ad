Option Strict On

Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.CustomEntities
Imports Act.Framework.MutableEntities
Imports Act.UI
Imports Fenmelix.ACTExpo.CustomDatabase

''' <summary>
''' Resolves the fields of the campaigns table and reads or writes them on MCCampaign records. A
''' new instance throws unless the table exists and every field in FieldList resolves.
''' </summary>
Public Class MCCampaignEntityManager

#Region "FIELDS"

    ''' <summary>
    ''' Name passed to GetCustomEntityDescriptor. A table stored under any other name makes
    ''' construction fail.
    ''' </summary>
    Friend Const TableName As String = "EXPO_MCCAMPAIGNS"

    ''' <summary>
    ''' Fields are found by DisplayName, ignoring case, not by column name. Changing a display
    ''' name here breaks every read and write of that column.
    ''' </summary>
    Public Shared CampaignIdField As New CustomField("CAMPAIGN_ID", "Campaign ID", "CampaignID", Act.Framework.Database.FieldDataType.String)
    Public Shared CampaignNameField As New CustomField("CAMPAIGN_NAME", "Campaign Name", "Name", Act.Framework.Database.FieldDataType.String)
    Public Shared CampaignDateField As New CustomField("CAMPAIGN_DATE", "Campaign Date", "CampaignDate", Act.Framework.Database.FieldDataType.Date)
    Public Shared ListIdField As New CustomField("LIST_ID", "List ID", "ListID", Act.Framework.Database.FieldDataType.String)

    ''' <summary>
    ''' isTableComplete checks only these fields. A field missing from this list is never
    ''' verified at construction.
    ''' </summary>
    Public Shared FieldList As New List(Of CustomField) From {
        CampaignIdField,
        CampaignNameField,
        CampaignDateField,
        ListIdField}

#End Region ' FIELDS

    ' REGION INITIALIZES THE ENTITY MANAGER

#Region "INITIALIZE"

    ''' <summary> Create a new MCCampaign entity manager </summary>
    Public Sub New()
        If ActApplication.Instance Is Nothing Then Throw New Exception("Can't initialize the MCCampaignEntityManager. No framework provided through the Act! application.")
        Me._actFM = ActApplication.Instance.ActFramework
        Me.InitializeManager()
    End Sub

    ''' <summary> Create a new MCCampaign entity manager with a given Act! framework </summary>
    Public Sub New(ByVal actFM As Act.Framework.ActFramework)
        ' With Nothing, the running Act! application's framework is used, and the absence of
        ' one throws.
        If actFM Is Nothing Then
            If ActApplication.Instance Is Nothing Then Throw New Exception("Can't initialize the MCCampaignEntityManager. No framework provided through the Act! application.")
            Me._actFM = ActApplication.Instance.ActFramework
        Else
            Me._actFM = actFM
        End If
        Me.InitializeManager()
    End Sub

#End Region ' INITIALIZE


#Region "MAIN PROPERTIES AND VARIABLES"

    Private _actFM As ActFramework
    Private _mgr As CustomSubEntityManager(Of MCCampaign)
    Private _ced As CustomEntityDescriptor

#Region "PRIVATE PROPERTIES AND VARIABLES"

    Private Sub InitializeManager()
        Try
            ' Errors here are swallowed. _ced stays Nothing, and the failure is reported below
            ' as "Unable to get manager".
            _ced = Me._actFM.CustomEntities.GetCustomEntityDescriptor(TableName)
        Catch ex As Exception
            ' silently goes on ...
        End Try
        If Not _ced Is Nothing Then
            Me._mgr = Me._actFM.CustomEntities.GetSubEntityManager(Of MCCampaign)(_ced)
        End If
        ' The completeness check needs _mgr, because GetFieldDescriptor goes through the
        ' Manager property. With _mgr Nothing, every field would look missing.
        If Me._mgr Is Nothing Then
            Throw New Exception("Can't initialize the MCCampaignEntityManager. Unable to get manager.")
        ElseIf Not Me.isTableComplete Then
            Throw New Exception("The table exists but it is not complete.")
        End If
    End Sub

#End Region ' PRIVATE PROPERTIES AND VARIABLES

#Region "PUBLIC PROPERTIES AND VARIABLES"

    ''' <summary> Get or set the manager for this entity manager </summary>
    ''' <value> A custom sub entity manager </value>
    Public Property Manager As CustomSubEntityManager(Of MCCampaign)
        Get
            Return Me._mgr
        End Get
        Set(ByVal value As CustomSubEntityManager(Of MCCampaign))
            ' A manager set here is not rechecked for completeness. Setting Nothing makes
            ' every read return Nothing and every write a no-op.
            Me._mgr = value
        End Set
    End Property

    ''' <summary> Check if the table is complete </summary>
    Public ReadOnly Property isTableComplete As Boolean
        Get
            Dim _flag As Boolean = True
            ' Returns False at the first unresolved field. With an empty FieldList, the table
            ' counts as complete.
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

    ''' <summary> Retrieve the value for a specific custom field and the given campaign </summary>
    ''' <param name="cf"> Custom field to be retrieved </param>
    ''' <param name="campaign"> MCCampaign </param>
    Friend Function GetFieldValue(ByVal cf As CustomField, ByVal campaign As MCCampaign) As Object
        Dim _fdesc As DBFieldDescriptor = Nothing
        If Not cf Is Nothing Then
            _fdesc = Me.GetFieldDescriptor(cf)
        End If
        ' A Nothing field, or one the table lacks, reads as Nothing instead of throwing.
        If _fdesc Is Nothing Then
            Return Nothing
        Else
            Return _fdesc.GetValue(campaign)
        End If
    End Function

    ''' <summary> Set the custom field to a specific value </summary>
    ''' <param name="cf"> Custom field to be set </param>
    ''' <param name="campaign"> MCCampaign </param>
    Friend Sub SetFieldValue(ByVal cf As CustomField, ByVal campaign As MCCampaign, ByVal value As Object)
        Dim _fdesc As DBFieldDescriptor = Nothing
        If Not cf Is Nothing Then
            _fdesc = Me.GetFieldDescriptor(cf)
        End If
        ' Writes to unresolved fields are silently dropped.
        If Not _fdesc Is Nothing Then _fdesc.SetValue(campaign, value)
    End Sub

    ''' <summary> Retrieve the field according to a given definition </summary>
    ''' <param name="cf"> Custom field definition to be retrieved </param>
    Public Function GetFieldDescriptor(ByVal cf As CustomField) As DBFieldDescriptor
        Dim _fdesc As DBFieldDescriptor = Nothing
        If Not Me.Manager Is Nothing Then
            ' Linear scan on every call. The first descriptor whose display name matches,
            ' ignoring case, is returned, and cf must not be Nothing while a manager is set.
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
