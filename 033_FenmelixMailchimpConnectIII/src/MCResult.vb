' Holds one campaign result record. Each property goes through MCResultManager, which finds the
' column by display name and reads or writes it through that column's descriptor. The linked list
' record is found through MCList, which queries a new MCListManager for the row whose List ID
' equals this result's ListId. That record is cached in _list until ListId is set again. Manager
' must be set before any property is used.
Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports Act.Framework.Contacts
Imports Act.Framework.MutableEntities
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo.CustomDatabase


Public Class MCResult
  Inherits CustomSubEntity

  Public Sub New(ByVal state As CustomSubEntityInitializationState)
    MyBase.New(state)
  End Sub


#Region " Manager "

  Private _manager As MCResultManager
  ''' <summary>
  ''' Cache for MCList; ListId's setter clears it so the next access queries again.
  ''' </summary>
  Private _list As MCList
  Public WriteOnly Property Manager As MCResultManager
    Set(value As MCResultManager)
      ' Rejects Nothing, so an assigned manager can't be cleared later.
      If Value Is Nothing Then
        Throw New Exception("The result entity manager has not been initialized.")
      Else
        _manager = value
      End If
    End Set
  End Property

#End Region

#Region " Properties "

  Public Property ListId() As String
    Get
      Me.CheckEntityManager()
      Return _manager.GetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.ListIdField, Me)
    End Get
    Set(ByVal value As String)
      Me.CheckEntityManager()
      _manager.SetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.ListIdField, Me, value)
      ' Clears the cache so that MCList and ListName follow the new list id and don't return the
      ' old record.
      _list = Nothing
    End Set
  End Property

  Public Property CampaignId() As String
    Get
      Me.CheckEntityManager()
      Return _manager.GetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.CampaignIdField, Me)
    End Get
    Set(ByVal value As String)
      Me.CheckEntityManager()
      _manager.SetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.CampaignIdField, Me, value)
    End Set
  End Property

  Public Property CampaignName() As String
    Get
      Me.CheckEntityManager()
      Return _manager.GetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.CampaignNameField, Me)
    End Get
    Set(ByVal value As String)
      Me.CheckEntityManager()
      _manager.SetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.CampaignNameField, Me, value)
    End Set
  End Property

  Public Property CampaignDate() As Date?
    Get
      Me.CheckEntityManager()
      ' A Nothing from the manager, such as an unresolved column, becomes an empty Date? instead
      ' of throwing.
      Return DirectCast(_manager.GetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.CampaignDateField, Me), Date?)
    End Get
    Set(ByVal value As Date?)
      Me.CheckEntityManager()
      _manager.SetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.CampaignDateField, Me, value)
    End Set
  End Property

  Public Property EMail() As String
    Get
      Me.CheckEntityManager()
      Return _manager.GetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.EmailField, Me)
    End Get
    Set(ByVal value As String)
      Me.CheckEntityManager()
      _manager.SetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.EmailField, Me, value)
    End Set
  End Property

  Public Property EMailSent() As Boolean
    Get
      Me.CheckEntityManager()
      ' CBool turns Nothing into False, so an unresolved column reads as not sent.
      Return CBool(_manager.GetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.EmailSentField, Me))
    End Get
    Set(ByVal value As Boolean)
      Me.CheckEntityManager()
      _manager.SetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.EmailSentField, Me, value)
    End Set
  End Property

  Public Property EmailHardBounced() As Boolean
    Get
      Me.CheckEntityManager()
      Return CBool(_manager.GetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.EmailHardBouncedField, Me))
    End Get
    Set(ByVal value As Boolean)
      Me.CheckEntityManager()
      _manager.SetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.EmailHardBouncedField, Me, value)
    End Set
  End Property

  Public Property EmailSoftBounced() As Boolean
    Get
      Me.CheckEntityManager()
      Return CBool(_manager.GetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.EmailSoftBouncedField, Me))
    End Get
    Set(ByVal value As Boolean)
      Me.CheckEntityManager()
      _manager.SetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.EmailSoftBouncedField, Me, value)
    End Set
  End Property

  Public Property EmailOpenedCount() As Integer
    Get
      Me.CheckEntityManager()
      ' CInt turns Nothing into 0, so an unresolved column reads as zero opens.
      Return CInt(_manager.GetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.EmailOpenedCountField, Me))
    End Get
    Set(ByVal value As Integer)
      Me.CheckEntityManager()
      _manager.SetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.EmailOpenedCountField, Me, value)
    End Set
  End Property

  Public Property HistoryHardCreated() As Boolean
    Get
      Me.CheckEntityManager()
      Return CBool(_manager.GetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.HistoryHardCreatedField, Me))
    End Get
    Set(ByVal value As Boolean)
      Me.CheckEntityManager()
      _manager.SetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.HistoryHardCreatedField, Me, value)
    End Set
  End Property

  Public Property HistoryOpenedCreated() As Boolean
    Get
      Me.CheckEntityManager()
      Return CBool(_manager.GetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.HistoryOpenedCreatedField, Me))
    End Get
    Set(ByVal value As Boolean)
      Me.CheckEntityManager()
      _manager.SetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.HistoryOpenedCreatedField, Me, value)
    End Set
  End Property

  Public Property HistorySentCreated() As Boolean
    Get
      Me.CheckEntityManager()
      Return CBool(_manager.GetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.HistorySentCreatedField, Me))
    End Get
    Set(ByVal value As Boolean)
      Me.CheckEntityManager()
      _manager.SetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.HistorySentCreatedField, Me, value)
    End Set
  End Property

  Public Property HistorySoftCreated() As Boolean
    Get
      Me.CheckEntityManager()
      Return CBool(_manager.GetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.HistorySoftCreatedField, Me))
    End Get
    Set(ByVal value As Boolean)
      Me.CheckEntityManager()
      _manager.SetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.HistorySoftCreatedField, Me, value)
    End Set
  End Property

  Public Property ClickCount() As Integer
    Get
      Me.CheckEntityManager()
      Return CInt(_manager.GetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.ClickCountField, Me))
    End Get
    Set(ByVal value As Integer)
      Me.CheckEntityManager()
      _manager.SetFieldValue(Fenmelix.MailchimpConnectIII.MCResultManager.ClickCountField, Me, value)
    End Set
  End Property


#End Region

#Region " Methods "

  Private Sub CheckEntityManager()
    If _manager Is Nothing Then
      ' Called at the start of every accessor, so using a result before Manager is set fails right
      ' away.
      Throw New Exception("The list result manager has not been initialized.")
    End If
  End Sub
#End Region

#Region " List "

  Public ReadOnly Property ListName() As String
    Get
      ' Reads MCList twice; after a successful first lookup, the second read comes from the cache.
      If Me.MCList IsNot Nothing Then
        Return Me.MCList.Name
      Else
        Return Nothing
      End If
    End Get
  End Property

  ''' <summary>
  ''' Loaded on first use and cached until ListId is set.
  ''' </summary>
  Public ReadOnly Property MCList() As MCList
    Get
      If _list Is Nothing Then
        ' Needs a running Act! application, because the parameterless MCListManager constructor
        ' throws without one.
        Dim listMgr As New MCListManager()
        Dim fd As DBFieldDescriptor = listMgr.GetFieldDescriptor(MCListManager.ListIdField)
        ' Filters on exact equality with this result's ListId; e.g. ListId "a1" matches only list
        ' rows whose List ID is "a1".
        Dim fc() As ComparisonFilterCriteria = {New ComparisonFilterCriteria(fd, ComparisonFilterCriteria.Operation.Equals, ListId)}
        Dim lists As CustomEntityList(Of MCList) = listMgr.Manager.GetCustomEntities(Nothing, fc)
        ' With no match, nothing is cached, so every later read queries again and returns Nothing;
        ' with several matches, the first is used.
        If lists.Count > 0 Then
          _list = lists(0)
          ' The found list gets its manager here, because MCList properties throw until one is
          ' set.
          _list.Manager = listMgr
        End If
      End If
      Return _list
    End Get
  End Property

#End Region

End Class
