' Holds one list record, whose properties read and write columns through an MCListManager. The
' manager must be assigned through Manager before any property is used, or CheckEntityManager
' throws.
Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports Act.Framework.Contacts
Imports Act.Framework.MutableEntities
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo.CustomDatabase


Public Class MCList
  Inherits CustomSubEntity

  Public Sub New(ByVal state As CustomSubEntityInitializationState)
    MyBase.New(state)
  End Sub

#Region " Manager "

  Private _manager As MCListManager
  ''' <summary>
  ''' Write-only and rejects Nothing, so a list can't be detached from its manager once one is set.
  ''' </summary>
  Public WriteOnly Property Manager As MCListManager
    Set(value As MCListManager)
      If Value Is Nothing Then
        Throw New Exception("The list entity manager has not been initialized.")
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
      ' Comes back as Nothing when the manager finds no descriptor for the column.
      Return _manager.GetFieldValue(Fenmelix.MailchimpConnectIII.MCListManager.ListIdField, Me)
    End Get
    Set(ByVal value As String)
      Me.CheckEntityManager()
      ' The manager drops the write without an error when the column has no descriptor.
      _manager.SetFieldValue(Fenmelix.MailchimpConnectIII.MCListManager.ListIdField, Me, value)
    End Set
  End Property

  Public Property Name() As String
    Get
      Me.CheckEntityManager()
      Return _manager.GetFieldValue(Fenmelix.MailchimpConnectIII.MCListManager.ListNameField, Me)
    End Get
    Set(ByVal value As String)
      Me.CheckEntityManager()
      _manager.SetFieldValue(Fenmelix.MailchimpConnectIII.MCListManager.ListNameField, Me, value)
    End Set
  End Property

#End Region

#Region " Methods "

  ' Private Helper Function
  Private Sub CheckEntityManager()
    If _manager Is Nothing Then
      Throw New Exception("The list entity manager has not been initialized.")
    End If
  End Sub
#End Region

End Class
