' Maps the Act! custom sub-entity table EXPO_MCCAMPAIGNS to MCCampaign objects. A constructor
' resolves the framework, either the one passed in or the running Act! application's.
' InitializeManager then fetches the table descriptor and its sub-entity manager, and checks that
' every FieldList column has a matching field descriptor. GetFieldValue and SetFieldValue find a
' column by display name on every call, so entity access depends on a manager that was constructed
' successfully.
Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports Act.Framework.Contacts
Imports Act.Framework.MutableEntities
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Imports Fenmelix.ACTExpo.CustomDatabase


Public Class MCCampaignManager

  ''' <summary>
  ''' Looked up by GetCustomEntityDescriptor; if no table of this name is defined, construction
  ''' throws.
  ''' </summary>
  Friend Const TableName As String = "EXPO_MCCAMPAIGNS"

  ' ----- START customizable section ------ 

  Public Shared CampaignIdField As CustomField = New CustomField("CAMPAIGN_ID", "Campaign ID", "CampaignID", FieldDataType.Text)
  Public Shared CampaignNameField As CustomField = New CustomField("CAMPAIGN_NAME", "Campaign Name", "Name", FieldDataType.Text)
  Public Shared CampaignDateField As CustomField = New CustomField("CAMPAIGN_DATE", "Campaign Date", "CampaignDate", FieldDataType.DateTime)
  Public Shared ListIdField As CustomField = New CustomField("LIST_ID", "List ID", "ListID", FieldDataType.Text)


  ''' <summary>
  ''' isTableComplete needs a descriptor for each entry, so adding a field here makes construction
  ''' fail on any database whose table lacks that column.
  ''' </summary>
  Public Shared FieldList As List(Of CustomField) = New List(Of CustomField)({CampaignIdField, CampaignNameField, CampaignDateField, ListIdField})

  ' ----- END customizable section -------

  Public Sub New()
    ' Works only inside a running Act! application; elsewhere, use the overload that takes a
    ' framework.
    If Act.UI.ActApplication.Instance Is Nothing Then
      Throw New Exception("Can't initialize the MCCampaignEntityManager. No framework provided through the Act! application.")
    Else
      _actFM = Act.UI.ActApplication.Instance.ActFramework
      InitializeManager()
    End If
  End Sub

  Public Sub New(ByVal actFM As ActFramework)
    ' A Nothing argument falls back to the application's framework, so both constructors reach the
    ' same initialization.
    If actFM Is Nothing Then
      If Act.UI.ActApplication.Instance Is Nothing Then
        Throw New Exception("Can't initialize the MCCampaignEntityManager. No framework provided through the Act! application.")
      Else
        _actFM = Act.UI.ActApplication.Instance.ActFramework
      End If
    Else
      _actFM = actFM
    End If
    InitializeManager()
  End Sub


#Region " Initialization "

  Private Sub InitializeManager()
    Try
      ' If this lookup throws, the error is swallowed and _ced stays Nothing, which surfaces as
      ' the "Unable to get manager" exception below.
      _ced = _actFM.CustomEntities.GetCustomEntityDescriptor(TableName)
    Catch ex As Exception
      ' All we are trying to do here is let the user know we cannot get a manager because the table hasn't been defined 
    End Try

    If _ced IsNot Nothing Then
      _mgr = _actFM.CustomEntities.GetSubEntityManager(Of MCCampaign)(_ced)
    End If

    ' Once this passes, a new instance holds a manager whose table has every FieldList column,
    ' though the Manager setter can replace it later.
    If _mgr Is Nothing Then
      Throw New Exception("Can't initialize the MCCampaignEntityManager. Unable to get manager.")
    ElseIf Not Me.isTableComplete Then
      Throw New Exception("The table exists but it is not complete.")
    End If
  End Sub

#End Region

#Region " Properties "

  Public Property Manager As CustomSubEntityManager(Of MCCampaign)
    Get
      Return _mgr
    End Get
    Set(ByVal value As CustomSubEntityManager(Of MCCampaign))
      _mgr = value
    End Set
  End Property

  Public ReadOnly Property isTableComplete() As Boolean
    Get
      ' Starts True, so an empty FieldList counts as complete; the loop stops at the first field
      ' with no descriptor.
      Dim status As Boolean = True
      For Each cf As CustomField In FieldList
        Dim fd As DBFieldDescriptor = Me.GetFieldDescriptor(cf)
        If fd Is Nothing Then
          status = False
          Exit For
        End If
      Next
      Return status
    End Get
  End Property

#End Region

#Region " Methods "

  ''' <summary>
  ''' Returns Nothing both for a Nothing field and for an unmatched column, so a missing column
  ''' reads the same as an empty value.
  ''' </summary>
  Friend Function GetFieldValue(ByVal cf As CustomField, ByVal campaign As MCCampaign) As Object
    Dim fd As DBFieldDescriptor = Nothing
    If cf IsNot Nothing Then
      fd = Me.GetFieldDescriptor(cf)
    End If
    If fd Is Nothing Then
      Return Nothing
    Else
      Return fd.GetValue(campaign)
    End If
  End Function

  Friend Sub SetFieldValue(ByVal cf As CustomField, ByVal campaign As MCCampaign, ByVal value As Object)
    Dim fd As DBFieldDescriptor = Nothing
    If cf IsNot Nothing Then
      fd = Me.GetFieldDescriptor(cf)
    End If
    If fd IsNot Nothing Then
      fd.SetValue(campaign, value)
    End If
  End Sub

  Public Function GetFieldDescriptor(ByVal cf As CustomField) As DBFieldDescriptor
    Dim fd As DBFieldDescriptor = Nothing
    If Manager IsNot Nothing Then
      For Each fdTest As Act.Framework.ComponentModel.DBFieldDescriptor In (Manager.GetFieldDescriptors)
        ' Matching ignores case, and the first match wins; e.g. a descriptor named "LIST ID"
        ' matches a field whose DisplayName is "List ID".
        If fdTest.DisplayName.ToLower = cf.DisplayName.ToLower Then
          fd = fdTest
          Exit For
        End If
      Next
    End If
    Return fd
  End Function

#End Region

#Region " Declarations "

 Private _actFM As ActFramework
  Private _mgr As CustomSubEntityManager(Of MCCampaign)
  Private _ced As CustomEntityDescriptor

#End Region

End Class
