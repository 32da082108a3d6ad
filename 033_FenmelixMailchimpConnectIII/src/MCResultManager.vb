' Maps the Act! custom sub-entity table EXPO_MCRESULTS to MCResult objects. Construction resolves
' a framework, gets the table's sub-entity manager and requires a descriptor for every column in
' FieldList. Reads and writes find a column by display name on each call. GetAllResultsList and
' GetCampaignResultList fetch the results for a contact, either sorted by campaign date or
' filtered to one campaign id.
Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports Act.Framework.Contacts
Imports Act.Framework.MutableEntities
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Imports Fenmelix.ACTExpo.CustomDatabase


Public Class MCResultManager

  ''' <summary>
  ''' The table name to look up; if no such table is defined, construction throws "Unable to get
  ''' manager".
  ''' </summary>
  Friend Const TableName As String = "EXPO_MCRESULTS"

  ' ----- START customizable section ------ 

  Public Shared ListIdField As CustomField = New CustomField("LIST_ID", "List ID", "ListID", FieldDataType.Text)
  Public Shared CampaignIdField As CustomField = New CustomField("CAMPAIGN_ID", "Campaign ID", "CampaignID", FieldDataType.Text)
  Public Shared CampaignNameField As CustomField = New CustomField("CAMPAIGN_NAME", "Campaign Name", "CampaignName", FieldDataType.Text)
  ' Day="2017-08-30" Time="19:33:05"
  Public Shared CampaignDateField As CustomField = New CustomField("CAMPAIGN_DATE", "Campaign Date", "CampaignDate", FieldDataType.DateTime)
  Public Shared EmailField As CustomField = New CustomField("EMAIL", "Email", "Email", FieldDataType.Text)
  ' Send = True / false => Email_Bounces / Hard = True/False Soft = True/Flase
  Public Shared EmailSentField As CustomField = New CustomField("EMAIL_SENT", "Sent", "EmailSent", FieldDataType.Boolean)
  Public Shared EmailHardBouncedField As CustomField = New CustomField("EMAIL_HARD_BOUNCED", "Hard", "EmailHardBounced", FieldDataType.Boolean)
  Public Shared EmailSoftBouncedField As CustomField = New CustomField("EMAIL_SOFT_BOUNCED", "Soft", "EmailSoftBounced", FieldDataType.Boolean)
  Public Shared EmailOpenedCountField As CustomField = New CustomField("EMAIL_OPENED_COUNT", "Opened Count", "EmailOpenedCount", "Opened", FieldDataType.Number32)
  Public Shared HistorySentCreatedField As CustomField = New CustomField("HISTORY_SENT_CREATED", "History Sent", "HistorySentCreated", FieldDataType.Boolean)
  Public Shared HistoryHardCreatedField As CustomField = New CustomField("HISTORY_HARD_CREATED", "History Hard", "HistoryHardCreated", FieldDataType.Boolean)
  Public Shared HistorySoftCreatedField As CustomField = New CustomField("HISTORY_SOFT_CREATED", "History Soft", "HistorySoftCreated", FieldDataType.Boolean)
  Public Shared HistoryOpenedCreatedField As CustomField = New CustomField("HISTORY_OPENED_CREATED", "History Opened", "HistoryOpenedCreated", FieldDataType.Boolean)
  Public Shared ClickCountField As CustomField = New CustomField("CLICK_COUNT", "Click Count", "ClickCount", FieldDataType.Number32)

  ''' <summary>
  ''' All of these columns must exist, so one missing column, such as ClickCount, makes every
  ''' constructor call throw "not complete".
  ''' </summary>
  Public Shared FieldList As List(Of CustomField) = New List(Of CustomField)({ListIdField, CampaignIdField, CampaignNameField, _
                                                                              CampaignDateField, EmailField, EmailSentField, _
                                                                              EmailHardBouncedField, EmailSoftBouncedField, EmailOpenedCountField, _
                                                                              HistorySentCreatedField, HistoryHardCreatedField, HistorySoftCreatedField, HistoryOpenedCreatedField, _
                                                                              ClickCountField})

  ' ----- END customizable section -------

  Public Sub New()
    If Act.UI.ActApplication.Instance Is Nothing Then
      Throw New Exception("Can't initialize the MCResultEntityManager. No framework provided through the Act! application.")
    Else
      _actFM = Act.UI.ActApplication.Instance.ActFramework
      InitializeManager()
    End If
  End Sub

  Public Sub New(ByVal actFM As ActFramework)
    ' Falls back to the running application's framework when none is passed, and throws if there
    ' is none.
    If actFM Is Nothing Then
      If Act.UI.ActApplication.Instance Is Nothing Then
        Throw New Exception("Can't initialize the MCResultEntityManager. No framework provided through the Act! application.")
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
      ' Exceptions are swallowed, leaving _ced as Nothing, so only the generic "Unable to get
      ' manager" exception reaches the caller.
      _ced = _actFM.CustomEntities.GetCustomEntityDescriptor(TableName)
    Catch ex As Exception
      ' All we are trying to do here is let the user know we cannot get a manager because the table hasn't been defined 
    End Try

    If _ced IsNot Nothing Then
      _mgr = _actFM.CustomEntities.GetSubEntityManager(Of MCResult)(_ced)
    End If

    ' After this, _mgr is set and every FieldList column has a descriptor, unless Manager is
    ' reassigned later.
    If _mgr Is Nothing Then
      Throw New Exception("Can't initialize the MCResultEntityManager. Unable to get manager.")
    ElseIf Not Me.isTableComplete Then
      Throw New Exception("The table exists but it is not complete.")
    End If
  End Sub

#End Region

#Region " Properties "

  Public Property Manager As CustomSubEntityManager(Of MCResult)
    Get
      Return _mgr
    End Get
    Set(ByVal value As CustomSubEntityManager(Of MCResult))
      _mgr = value
    End Set
  End Property

  Public ReadOnly Property isTableComplete() As Boolean
    Get
      ' Becomes False at the first field with no descriptor, and that ends the scan.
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
  ''' Gives Nothing for a Nothing field or an unmatched column; MCResult turns that into False, 0 or
  ''' an empty date.
  ''' </summary>
  Friend Function GetFieldValue(ByVal cf As CustomField, ByVal result As MCResult) As Object
    Dim fd As DBFieldDescriptor = Nothing
    If cf IsNot Nothing Then
      fd = Me.GetFieldDescriptor(cf)
    End If
    If fd Is Nothing Then
      Return Nothing
    Else
      Return fd.GetValue(result)
    End If
  End Function

  ''' <summary>
  ''' If the column can't be resolved, the value is dropped without an error.
  ''' </summary>
  Friend Sub SetFieldValue(ByVal cf As CustomField, ByVal result As MCResult, ByVal value As Object)
    Dim fd As DBFieldDescriptor = Nothing
    If cf IsNot Nothing Then
      fd = Me.GetFieldDescriptor(cf)
    End If
    If fd IsNot Nothing Then
      fd.SetValue(result, value)
    End If
  End Sub

  Public Function GetFieldDescriptor(ByVal cf As CustomField) As DBFieldDescriptor
    Dim fd As DBFieldDescriptor = Nothing
    If Manager IsNot Nothing Then
      For Each fdTest As Act.Framework.ComponentModel.DBFieldDescriptor In (Manager.GetFieldDescriptors)
        ' Matching ignores case; e.g. "history sent" would match the DisplayName "History Sent".
        If fdTest.DisplayName.ToLower = cf.DisplayName.ToLower Then
          fd = fdTest
          Exit For
        End If
      Next
    End If
    Return fd
  End Function


  ' New Methods 
  Public Function GetAllResultsList(contact As Act.Framework.Contacts.Contact) As CustomEntityList(Of MCResult)
    ' Gets the date column's descriptor so the framework can sort on it.
    Dim fd As DBFieldDescriptor = Me.GetFieldDescriptor(CampaignDateField)
    Dim sc(0) As Act.Shared.Collections.SortCriteria
    sc(0) = New Act.Shared.Collections.SortCriteria(fd, System.ComponentModel.ListSortDirection.Ascending)
    ' Returns the manager's results for this contact, in ascending CampaignDate order.
    Return Me.Manager.GetCustomSubEntities(contact, sc)
  End Function
  Public Function GetCampaignResultList(contact As Act.Framework.Contacts.Contact, ByVal campaignId As String) As CustomEntityList(Of MCResult)
    Dim fd As DBFieldDescriptor = Me.GetFieldDescriptor(CampaignIdField)
    Dim fc(0) As ComparisonFilterCriteria
    ' Exact match on the campaign id; e.g. "c7" returns only this contact's results whose Campaign
    ' ID is "c7", with no sort order applied.
    fc(0) = New ComparisonFilterCriteria(fd, ComparisonFilterCriteria.Operation.Equals, campaignId)
    Return Me.Manager.GetCustomSubEntities(contact, Nothing, fc)
  End Function


#End Region

#Region " Declarations "

  Private _actFM As ActFramework
  Private _mgr As CustomSubEntityManager(Of MCResult)
  Private _ced As CustomEntityDescriptor

#End Region

End Class
