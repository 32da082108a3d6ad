Option Strict On

Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports Act.Framework.ComponentModel

''' <summary> Represent an activity record (ACTExpo specific!) stored in the activities table. </summary>
Public Class MCActivity
    Inherits CustomSubEntity


    ''' <summary>
    ''' Assigned through the Manager property after construction. Every field property below
    ''' throws until it is set, because all values are read and written through this manager.
    ''' </summary>
    Private _manager As MCActivityEntityManager

    ''' <summary>
    ''' The constructor leaves the manager unset, so the caller must assign Manager before
    ''' touching any field.
    ''' </summary>
    Sub New(ByVal state As CustomSubEntity.CustomSubEntityInitializationState)
        MyBase.New(state)
    End Sub


    ''' <summary> Set the activity entity manager for this entity. </summary>
    ''' <value> An activity entity manager </value>
    Public WriteOnly Property Manager() As MCActivityEntityManager
        Set(ByVal value As MCActivityEntityManager)
            ' Nothing is refused, so an assigned manager cannot be cleared back to the unset
            ' state.
            If value Is Nothing Then Throw New Exception("The activity entity manager has not been initialized.")
            _manager = value
        End Set
    End Property

    ''' <summary> Retrieve or set the campaign ID of the activity. </summary>
    Public Property CampaignID As String
        Get
            If _manager Is Nothing Then Throw New Exception("The activity entity manager has not been initialized.")
            ' Reads as Nothing when the column cannot be resolved in the table.
            Return CStr(_manager.GetFieldValue(MCActivityEntityManager.CampaignIdField, Me))
        End Get
        Set(ByVal value As String)
            If _manager Is Nothing Then Throw New Exception("The action entity manager has not been initialized.")
            ' A value for a column the manager cannot resolve is dropped without error.
            _manager.SetFieldValue(MCActivityEntityManager.CampaignIdField, Me, value)
        End Set
    End Property


    ''' <summary> Retrieve or set the action of the activity. </summary>
    Public Property Action As String
        Get
            If _manager Is Nothing Then Throw New Exception("The activity entity manager has not been initialized.")
            Return CStr(_manager.GetFieldValue(MCActivityEntityManager.ActionField, Me))
        End Get
        Set(ByVal value As String)
            If _manager Is Nothing Then Throw New Exception("The action entity manager has not been initialized.")
            _manager.SetFieldValue(MCActivityEntityManager.ActionField, Me, value)
        End Set
    End Property

    ''' <summary> Retrieve or set the URL of the activity. </summary>
    Public Property Url As String
        Get
            If _manager Is Nothing Then Throw New Exception("The activity entity manager has not been initialized.")
            Return CStr(_manager.GetFieldValue(MCActivityEntityManager.UrlField, Me))
        End Get
        Set(ByVal value As String)
            If _manager Is Nothing Then Throw New Exception("The action entity manager has not been initialized.")
            _manager.SetFieldValue(MCActivityEntityManager.UrlField, Me, value)
        End Set
    End Property

    ''' <summary> Retrieve or set the date of the action. </summary>
    Public Property ActionDate As Date?
        Get
            If _manager Is Nothing Then Throw New Exception("The activity entity manager has not been initialized.")
            ' Stays nullable, so an empty date column or an unresolved field comes back as
            ' Nothing rather than a default date.
            Return DirectCast(_manager.GetFieldValue(MCActivityEntityManager.ActionDateField, Me), Date?)
        End Get
        Set(ByVal value As Date?)
            If _manager Is Nothing Then Throw New Exception("The action entity manager has not been initialized.")
            _manager.SetFieldValue(MCActivityEntityManager.ActionDateField, Me, value)
        End Set
    End Property

End Class
