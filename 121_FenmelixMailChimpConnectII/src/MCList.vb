Option Strict On

Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports Act.Framework.ComponentModel

''' <summary> Represent a list record (ACTExpo specific!) stored in the lists table. </summary>
Public Class MCList
    Inherits CustomSubEntity


    ''' <summary>
    ''' Must be assigned before any field is read or written. MCResult.MCList does this for the
    ''' record it finds.
    ''' </summary>
    Private _manager As MCListEntityManager

    Sub New(ByVal state As CustomSubEntity.CustomSubEntityInitializationState)
        MyBase.New(state)
    End Sub


    ''' <summary> Set the list entity manager for this entity. </summary>
    ''' <value> A list entity manager </value>
    Public WriteOnly Property Manager() As MCListEntityManager
        Set(ByVal value As MCListEntityManager)
            ' Refuses Nothing, so a list cannot lose its manager once set.
            If value Is Nothing Then Throw New Exception("The list entity manager has not been initialized.")
            _manager = value
        End Set
    End Property

    ''' <summary> Retrieve or set the ID of the list. </summary>
    Public Property ListId As String
        Get
            If _manager Is Nothing Then Throw New Exception("The list entity manager has not been initialized.")
            ' MCResult finds lists by an equality filter on this value, so it has to equal the
            ' result's ListId.
            Return CStr(_manager.GetFieldValue(MCListEntityManager.ListIdField, Me))
        End Get
        Set(ByVal value As String)
            If _manager Is Nothing Then Throw New Exception("The list entity manager has not been initialized.")
            _manager.SetFieldValue(MCListEntityManager.ListIdField, Me, value)
        End Set
    End Property


    ''' <summary> Retrieve or set the name of the list. </summary>
    Public Property Name As String
        Get
            If _manager Is Nothing Then Throw New Exception("The list entity manager has not been initialized.")
            ' Nothing when the column cannot be resolved.
            Return CStr(_manager.GetFieldValue(MCListEntityManager.ListNameField, Me))
        End Get
        Set(ByVal value As String)
            If _manager Is Nothing Then Throw New Exception("The list entity manager has not been initialized.")
            _manager.SetFieldValue(MCListEntityManager.ListNameField, Me, value)
        End Set
    End Property

End Class
