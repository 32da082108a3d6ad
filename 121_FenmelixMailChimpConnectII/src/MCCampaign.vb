Option Strict On

Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports Act.Framework.ComponentModel

''' <summary> Represent a campaign record (ACTExpo specific!) stored in the campaigns table. </summary>
Public Class MCCampaign
    Inherits CustomSubEntity


    ''' <summary>
    ''' Assigned through the Manager property after construction. Every field property throws
    ''' until then.
    ''' </summary>
    Private _manager As MCCampaignEntityManager

    ''' <summary>
    ''' The constructor leaves the manager unset, so callers must assign Manager before reading
    ''' any field.
    ''' </summary>
    Sub New(ByVal state As CustomSubEntity.CustomSubEntityInitializationState)
        MyBase.New(state)
    End Sub


    ''' <summary> Set the campaign entity manager for this entity. </summary>
    ''' <value> A campaign entity manager </value>
    Public WriteOnly Property Manager() As MCCampaignEntityManager
        Set(ByVal value As MCCampaignEntityManager)
            ' Nothing is refused, so the manager cannot be unset once assigned.
            If value Is Nothing Then Throw New Exception("The campaign entity manager has not been initialized.")
            _manager = value
        End Set
    End Property

    ''' <summary> Retrieve or set the ID of the campaign. </summary>
    Public Property CampaignID As String
        Get
            If _manager Is Nothing Then Throw New Exception("The campaign entity manager has not been initialized.")
            ' Nothing when the column cannot be resolved.
            Return CStr(_manager.GetFieldValue(MCCampaignEntityManager.CampaignIdField, Me))
        End Get
        Set(ByVal value As String)
            If _manager Is Nothing Then Throw New Exception("The campaign entity manager has not been initialized.")
            ' Dropped without error if the column cannot be resolved.
            _manager.SetFieldValue(MCCampaignEntityManager.CampaignIdField, Me, value)
        End Set
    End Property


    ''' <summary> Retrieve or set the name of the campaign. </summary>
    Public Property Name As String
        Get
            If _manager Is Nothing Then Throw New Exception("The campaign entity manager has not been initialized.")
            Return CStr(_manager.GetFieldValue(MCCampaignEntityManager.CampaignNameField, Me))
        End Get
        Set(ByVal value As String)
            If _manager Is Nothing Then Throw New Exception("The campaign entity manager has not been initialized.")
            _manager.SetFieldValue(MCCampaignEntityManager.CampaignNameField, Me, value)
        End Set
    End Property

    ''' <summary> Retrieve or set the date of the campaign. </summary>
    Public Property CampaignDate As Date
        Get
            If _manager Is Nothing Then Throw New Exception("The campaign entity manager has not been initialized.")
            ' Unlike the other dates in these entities, this property is not nullable, so an
            ' empty column cannot come back as Nothing. CDate turns it into the default Date
            ' value.
            Return CDate(_manager.GetFieldValue(MCCampaignEntityManager.CampaignDateField, Me))
        End Get
        Set(ByVal value As Date)
            If _manager Is Nothing Then Throw New Exception("The campaign entity manager has not been initialized.")
            ' The value is always a non-null Date, so this setter cannot clear the column.
            _manager.SetFieldValue(MCCampaignEntityManager.CampaignDateField, Me, value)
        End Set
    End Property

    ''' <summary> Retrieve or set the ID of the list the campaign was sent to. </summary>
    Public Property ListID As String
        Get
            If _manager Is Nothing Then Throw New Exception("The campaign entity manager has not been initialized.")
            ' Holds a list ID, but nothing here checks that a matching list record exists.
            Return CStr(_manager.GetFieldValue(MCCampaignEntityManager.ListIdField, Me))
        End Get
        Set(ByVal value As String)
            If _manager Is Nothing Then Throw New Exception("The campaign entity manager has not been initialized.")
            _manager.SetFieldValue(MCCampaignEntityManager.ListIdField, Me, value)
        End Set
    End Property

End Class
