Option Strict On

Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports Act.Framework.ComponentModel
Imports Act.Shared.Collections

''' <summary> Represent a campaign result (ACTExpo specific!) stored in the results table. </summary>
Public Class MCResult
    Inherits CustomSubEntity


    ''' <summary>
    ''' The result's own manager. The MCList getter declares a local of the same name that
    ''' shadows this field.
    ''' </summary>
    Private _manager As MCResultEntityManager

    ' Cache the list once found
    Private _list As MCList

    ''' <summary>
    ''' The constructor leaves the manager unset. Callers must assign Manager before reading any
    ''' field or ListName.
    ''' </summary>
    Sub New(ByVal state As CustomSubEntity.CustomSubEntityInitializationState)
        MyBase.New(state)
    End Sub


    ''' <summary> Set the result entity manager for this entity. </summary>
    ''' <value> A result entity manager </value>
    Public WriteOnly Property Manager() As MCResultEntityManager
        Set(ByVal value As MCResultEntityManager)
            ' Refuses Nothing, so the manager cannot be cleared once assigned.
            If value Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            _manager = value
        End Set
    End Property

    ''' <summary> Retrieve or set the ID of the list. </summary>
    Public Property ListId As String
        Get
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            ' Nothing when the column cannot be resolved.
            Return CStr(_manager.GetFieldValue(MCResultEntityManager.ListIdField, Me))
        End Get
        Set(ByVal value As String)
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            ' Writing a new ID resets any list already cached by MCList.
            _manager.SetFieldValue(MCResultEntityManager.ListIdField, Me, value)
            _list = Nothing
        End Set
    End Property


    ''' <summary> Retrieve or set the ID of the campaign. </summary>
    Public Property CampaignId As String
        Get
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            Return CStr(_manager.GetFieldValue(MCResultEntityManager.CampaignIdField, Me))
        End Get
        Set(ByVal value As String)
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            _manager.SetFieldValue(MCResultEntityManager.CampaignIdField, Me, value)
        End Set
    End Property

    ''' <summary> Retrieve or set the name of the campaign. </summary>
    Public Property CampaignName As String
        Get
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            Return CStr(_manager.GetFieldValue(MCResultEntityManager.CampaignNameField, Me))
        End Get
        Set(ByVal value As String)
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            _manager.SetFieldValue(MCResultEntityManager.CampaignNameField, Me, value)
        End Set
    End Property

    ''' <summary> Retrieve or set the date of the campaign. </summary>
    Public Property CampaignDate As Date?
        Get
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            ' Nullable like MCActivity.ActionDate, so an empty column comes back as Nothing.
            Return DirectCast(_manager.GetFieldValue(MCResultEntityManager.CampaignDateField, Me), Date?)
        End Get
        Set(ByVal value As Date?)
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            ' Accepts Nothing, unlike MCCampaign.CampaignDate, whose setter always passes a
            ' Date.
            _manager.SetFieldValue(MCResultEntityManager.CampaignDateField, Me, value)
        End Set
    End Property


    ''' <summary> Retrieve or set the e-mail address. </summary>
    Public Property EMail As String
        Get
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            Return CStr(_manager.GetFieldValue(MCResultEntityManager.EmailField, Me))
        End Get
        Set(ByVal value As String)
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            _manager.SetFieldValue(MCResultEntityManager.EmailField, Me, value)
        End Set
    End Property

    ''' <summary> Retrieve or set whether the e-mail was sent </summary>
    Public Property EMailSent As Boolean
        Get
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            ' CBool turns a missing value into False, so an empty column and a stored False
            ' look the same.
            Return CBool(_manager.GetFieldValue(MCResultEntityManager.EmailSentField, Me))
        End Get
        Set(ByVal value As Boolean)
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            _manager.SetFieldValue(MCResultEntityManager.EmailSentField, Me, value)
        End Set
    End Property

    ''' <summary> Retrieve or set whether the e-mail hard bounced </summary>
    Public Property EmailHardBounced As Boolean
        Get
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            Return CBool(_manager.GetFieldValue(MCResultEntityManager.EmailHardBouncedField, Me))
        End Get
        Set(ByVal value As Boolean)
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            _manager.SetFieldValue(MCResultEntityManager.EmailHardBouncedField, Me, value)
        End Set
    End Property

    ''' <summary> Retrieve or set whether the e-mail soft bounced </summary>
    Public Property EmailSoftBounced As Boolean
        Get
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            Return CBool(_manager.GetFieldValue(MCResultEntityManager.EmailSoftBouncedField, Me))
        End Get
        Set(ByVal value As Boolean)
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            _manager.SetFieldValue(MCResultEntityManager.EmailSoftBouncedField, Me, value)
        End Set
    End Property

    ''' <summary> Retrieve or set how many times the e-mail was opened </summary>
    Public Property EmailOpenedCount As Integer
        Get
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            ' CInt turns a missing value into 0, so an unset count and a real zero cannot be
            ' told apart.
            Return CInt(_manager.GetFieldValue(MCResultEntityManager.EmailOpenedCountField, Me))
        End Get
        Set(ByVal value As Integer)
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            _manager.SetFieldValue(MCResultEntityManager.EmailOpenedCountField, Me, CInt(value))
        End Set
    End Property

    ''' <summary> Retrieve or set whether a history was created for the hard bounce </summary>
    Public Property HistoryHardCreated As Boolean
        Get
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            ' Like the other Boolean fields, an empty column reads as False here too.
            Return CBool(_manager.GetFieldValue(MCResultEntityManager.HistoryHardCreatedField, Me))
        End Get
        Set(ByVal value As Boolean)
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            _manager.SetFieldValue(MCResultEntityManager.HistoryHardCreatedField, Me, value)
        End Set
    End Property

    ''' <summary> Retrieve or set whether a history was created for the opened event </summary>
    Public Property HistoryOpenedCreated As Boolean
        Get
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            Return CBool(_manager.GetFieldValue(MCResultEntityManager.HistoryOpenedCreatedField, Me))
        End Get
        Set(ByVal value As Boolean)
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            _manager.SetFieldValue(MCResultEntityManager.HistoryOpenedCreatedField, Me, value)
        End Set
    End Property

    ''' <summary> Retrieve or set whether a history was created for the sent event </summary>
    Public Property HistorySentCreated As Boolean
        Get
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            Return CBool(_manager.GetFieldValue(MCResultEntityManager.HistorySentCreatedField, Me))
        End Get
        Set(ByVal value As Boolean)
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            _manager.SetFieldValue(MCResultEntityManager.HistorySentCreatedField, Me, value)
        End Set
    End Property

    ''' <summary> Retrieve or set whether a history was created for the soft bounce </summary>
    Public Property HistorySoftCreated As Boolean
        Get
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            Return CBool(_manager.GetFieldValue(MCResultEntityManager.HistorySoftCreatedField, Me))
        End Get
        Set(ByVal value As Boolean)
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            _manager.SetFieldValue(MCResultEntityManager.HistorySoftCreatedField, Me, value)
        End Set
    End Property


    ''' <summary> Retrieve or set the number of clicks </summary>
    Public Property ClickCount As Integer
        Get
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            ' Also reads as 0 when the column is empty or unresolved.
            Return CInt(_manager.GetFieldValue(MCResultEntityManager.ClickCountField, Me))
        End Get
        Set(ByVal value As Integer)
            If _manager Is Nothing Then Throw New Exception("The result entity manager has not been initialized.")
            _manager.SetFieldValue(MCResultEntityManager.ClickCountField, Me, value)
        End Set
    End Property

    ''' <summary> Retrieve the name of the list for the given result </summary>
    ''' <value> A list value in plain text </value>
    Public ReadOnly Property ListName() As String
        Get
            ' The first read runs the list lookup below, which may throw if no list manager
            ' can be built.
            If Not Me.MCList Is Nothing Then Return Me.MCList.Name
            ' Nothing when no list record has this result's ListId.
            Return Nothing
        End Get
    End Property

    ''' <summary> Retrieve the MC List for this result if any. </summary>
    ''' <value> A list as a MCList object </value>
    Public ReadOnly Property MCList() As MCList
        Get
            ' Retrieve the list for this result
            If _list Is Nothing Then
                ' Built with the parameterless constructor, so it needs the running Act!
                ' application and throws if the lists table is missing or incomplete. A new
                ' manager is created on every access until a list is found.
                Dim _manager As MCListEntityManager = New MCListEntityManager
                ' The filter column comes from the lists table, while Me.ListId is read
                ' through this result's own manager, so both managers must be usable.
                Dim _fdesc As DBFieldDescriptor = _manager.GetFieldDescriptor(MCListEntityManager.ListIdField)
                ' Equality filter on ListId. If several lists share the ID, only the first one
                ' returned is used.
                Dim _match As DataList(Of MCList) = _manager.Manager.GetCustomEntities(Nothing, New ComparisonFilterCriteria() {New ComparisonFilterCriteria(_fdesc, ComparisonFilterCriteria.Operation.Equals, Me.ListId)})
                ' No match leaves _list as Nothing, so the next access repeats the query.
                If _match.Count > 0 Then
                    ' Cleared when ListId is set, so a later change of ListId looks the list up
                    ' again.
                    _list = _match(0)
                    ' Set manager to avoid exception and retrieve properly
                    _list.Manager = _manager
                End If
            End If
            Return Me._list
        End Get
    End Property

End Class
