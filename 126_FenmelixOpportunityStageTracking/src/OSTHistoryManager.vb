' Stores opportunity stage-history records as rows of a custom sub-entity table and exposes each
' column as a typed property. OSTHistory holds no values itself: each getter and setter goes
' through Plugin.OSTHistoryManager. That manager finds the table's field descriptor by display
' name and reads or writes the value on the record. Building a manager needs an Act framework. It
' looks up the table descriptor, then the sub-entity manager, then checks that every field in
' FieldList exists, and throws if any step fails.
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.CustomEntities
Imports Fenmelix.ACTExpo.CustomDatabase

''' <summary>
''' One history row; every property maps to a column through the manager's field lookup, so a column
''' missing from the table makes its getter return a default and its setter do nothing.
''' </summary>
Public Class OSTHistory : Inherits CustomSubEntity
    Public Sub New(ByVal state As CustomSubEntity.CustomSubEntityInitializationState)
        MyBase.New(state)
    End Sub

    Public Property ProcessID As String
        Get
            ' When no descriptor matches, GetFieldValue returns Nothing and CStr passes it through
            ' as Nothing.
            Return CStr(Plugin.OSTHistoryManager.GetFieldValue(OSTHistoryManager.ProcessIDField, Me))
        End Get
        Set(ByVal value As String)
            Plugin.OSTHistoryManager.SetFieldValue(OSTHistoryManager.ProcessIDField, Me, value)
        End Set
    End Property

    Public Property ProcessName As String
        Get
            Return CStr(Plugin.OSTHistoryManager.GetFieldValue(OSTHistoryManager.ProcessNameField, Me))
        End Get
        Set(ByVal value As String)
            Plugin.OSTHistoryManager.SetFieldValue(OSTHistoryManager.ProcessNameField, Me, value)
        End Set
    End Property

    Public Property StageID As String
        Get
            Return CStr(Plugin.OSTHistoryManager.GetFieldValue(OSTHistoryManager.StageIDField, Me))
        End Get
        Set(ByVal value As String)
            Plugin.OSTHistoryManager.SetFieldValue(OSTHistoryManager.StageIDField, Me, value)
        End Set
    End Property

    Public Property StageName As String
        Get
            Return CStr(Plugin.OSTHistoryManager.GetFieldValue(OSTHistoryManager.StageNameField, Me))
        End Get
        Set(ByVal value As String)
            Plugin.OSTHistoryManager.SetFieldValue(OSTHistoryManager.StageNameField, Me, value)
        End Set
    End Property

    Public Property StartDate As System.DateTime
        Get
            ' A missing or empty value converts to the default DateTime rather than raising.
            Return CDate(Plugin.OSTHistoryManager.GetFieldValue(OSTHistoryManager.StageStartDateField, Me))
        End Get
        Set(ByVal value As System.DateTime)
            Plugin.OSTHistoryManager.SetFieldValue(OSTHistoryManager.StageStartDateField, Me, value)
        End Set
    End Property

    Public Property Days As Integer?
        Get
            ' DirectCast keeps a null column as Nothing instead of converting it to zero.
            Return DirectCast(Plugin.OSTHistoryManager.GetFieldValue(OSTHistoryManager.DaysField, Me), Integer?)
        End Get
        Set(ByVal value As Integer?)
            Plugin.OSTHistoryManager.SetFieldValue(OSTHistoryManager.DaysField, Me, value)
        End Set
    End Property

    Public Property IsCurrentStage As Boolean
        Get
            ' Reads the "Current" column; a missing value converts to False.
            Return CBool(Plugin.OSTHistoryManager.GetFieldValue(OSTHistoryManager.IsCurrentStage, Me))
        End Get
        Set(ByVal value As Boolean)
            ' This column is not in FieldList, so initialization does not check that it exists,
            ' and a write to an absent column is dropped.
            Plugin.OSTHistoryManager.SetFieldValue(OSTHistoryManager.IsCurrentStage, Me, value)
        End Set
    End Property
End Class

Public Class OSTHistoryManager
    Friend Const TableName As String = "EXPO_OSTHIST"
    Private _actFM As ActFramework
    Private _mgr As CustomSubEntityManager(Of OSTHistory)
    Private _ced As CustomEntityDescriptor

    ''' <summary>
    ''' Lookups match these fields only by DisplayName; StatusField is not used anywhere in this
    ''' code.
    ''' </summary>
    Public Shared StatusField As CustomField = New CustomField("Status", "Status", "Status", CType(7, Database.FieldDataType))
    Public Shared ProcessIDField As CustomField = New CustomField("PROCESS_ID", "Process ID", "ProcessID", CType(1, Database.FieldDataType))
    Public Shared ProcessNameField As CustomField = New CustomField("PROCESS_NAME", "Process Name", "ProcessName", CType(1, Database.FieldDataType))
    Public Shared StageIDField As CustomField = New CustomField("STAGE_ID", "Stage ID", "StageID", CType(1, Database.FieldDataType))
    Public Shared StageNameField As CustomField = New CustomField("STAGE_NAME", "Stage Name", "StageName", CType(1, Database.FieldDataType))
    Public Shared StageStartDateField As CustomField = New CustomField("STAGE_STARTDATE", "Stage Start Date", "StartDate", CType(10, Database.FieldDataType))
    Public Shared UserIDField As CustomField = New CustomField("CREATEUSERID", "Record Creator", "RecordCreator", CType(1, Database.FieldDataType))
    Public Shared DaysField As CustomField = New CustomField("DAYS", "Days", "Days", CType(7, Database.FieldDataType))
    Public Shared IsCurrentStage As CustomField = New CustomField("Current", "Current", "Current", CType(7, Database.FieldDataType))

    ''' <summary>
    ''' Only these fields are required by isTableComplete; StatusField and IsCurrentStage may be
    ''' absent without failing initialization.
    ''' </summary>
    Public Shared FieldList As List(Of CustomField) = New List(Of CustomField)() From {
        ProcessIDField,
        ProcessNameField,
        StageIDField,
        StageNameField,
        StageStartDateField,
        DaysField,
        UserIDField
    }

    ''' <summary>
    ''' Takes the framework from the running Act application and throws when there is none.
    ''' </summary>
    Public Sub New()
        If Act.UI.ActApplication.Instance Is Nothing Then
            Throw New Exception("Can't initialize the OSTHistoryManager. No framework provided through the Act! application.")
        End If

        _actFM = Act.UI.ActApplication.Instance.ActFramework
        InitializeManager()
    End Sub

    ''' <summary>
    ''' Passing Nothing falls back to the running application's framework, so both constructors
    ''' behave the same in that case.
    ''' </summary>
    Public Sub New(ByVal actFM As ActFramework)
        If actFM Is Nothing Then
            If Act.UI.ActApplication.Instance Is Nothing Then
                Throw New Exception("Can't initialize the OSTHistoryManager. No framework provided through the Act! application.")
            End If

            _actFM = Act.UI.ActApplication.Instance.ActFramework
        Else
            _actFM = actFM
        End If

        InitializeManager()
    End Sub

    ''' <summary>
    ''' The order matters: the descriptor gives the manager, and the completeness check reads
    ''' Manager, so it must run last. A lookup exception is swallowed and leaves _ced Nothing, so it
    ''' surfaces as the "Unable to get manager" error.
    ''' </summary>
    Private Sub InitializeManager()
        Try
            _ced = _actFM.CustomEntities.GetCustomEntityDescriptor(TableName)
        Catch ex As Exception
        End Try

        If Not _ced Is Nothing Then
            _mgr = _actFM.CustomEntities.GetSubEntityManager(Of OSTHistory)(_ced)
        End If

        If _mgr Is Nothing Then
            Throw New Exception("Can't initialize the OSTHistoryManager. Unable to get manager.")
        End If

        If Not isTableComplete Then
            Throw New Exception("The table exists but it is not complete.")
        End If
    End Sub

    ''' <summary>
    ''' Replacing the manager here does not repeat the completeness check; later lookups simply
    ''' search the new manager's descriptors.
    ''' </summary>
    Public Property Manager As CustomSubEntityManager(Of OSTHistory)
        Get
            Return _mgr
        End Get
        Set(ByVal value As CustomSubEntityManager(Of OSTHistory))
            _mgr = value
        End Set
    End Property

    ''' <summary>
    ''' Stops at the first FieldList entry with no matching descriptor and returns False.
    ''' </summary>
    Public ReadOnly Property isTableComplete As Boolean
        Get
            Dim completed As Boolean = True
            For Each cf As CustomField In FieldList
                Dim fieldDes As DBFieldDescriptor = GetFieldDescriptor(cf)
                If fieldDes Is Nothing Then
                    completed = False
                    Exit For
                End If
            Next
            Return completed
        End Get
    End Property

    ''' <summary>
    ''' A Nothing field or an unmatched name yields Nothing rather than an error.
    ''' </summary>
    Friend Function GetFieldValue(ByVal cf As CustomField, ByVal activity As OSTHistory) As Object
        Dim dfd As DBFieldDescriptor = Nothing
        If Not cf Is Nothing Then
            dfd = GetFieldDescriptor(cf)
        End If
        If dfd Is Nothing Then
            Return Nothing
        Else
            Return dfd.GetValue(activity)
        End If
    End Function

    ''' <summary>
    ''' Writes are silently skipped when the field is Nothing or has no matching descriptor.
    ''' </summary>
    Friend Sub SetFieldValue(ByVal cf As CustomField, ByVal action As OSTHistory, ByVal value As Object)
        Dim dfd As DBFieldDescriptor = Nothing
        If Not cf Is Nothing Then
            dfd = GetFieldDescriptor(cf)
        End If
        If Not dfd Is Nothing Then
            dfd.SetValue(action, value)
        End If
    End Sub

    ''' <summary>
    ''' Scans all descriptors on every call and compares lowercased display names, so "Stage Name"
    ''' matches "STAGE NAME". The first match wins, and the result is Nothing when Manager is unset.
    ''' cf must not be Nothing here.
    ''' </summary>
    Public Function GetFieldDescriptor(ByVal cf As CustomField) As DBFieldDescriptor
        Dim dfd As DBFieldDescriptor = Nothing
        If Not Manager Is Nothing Then
            For Each field As DBFieldDescriptor In Manager.GetFieldDescriptors()
                If field.DisplayName.ToLower = cf.DisplayName.ToLower Then
                    dfd = field
                    Exit For
                End If
            Next
        End If
        Return dfd
    End Function
End Class
