''' <summary>
''' Holds a contact's Guid together with a relationship name; both are set once in the constructor
''' and exposed read-only.
''' </summary>
Public Class AssociatedContact
    Private _ID As Guid
    Private _relationshipName As String

    Sub New(ByVal ID As Guid, ByVal relationshipName As String)
        _ID = ID
        _relationshipName = relationshipName
    End Sub

    Public ReadOnly Property RelationshipName As String
        Get
            Return _relationshipName
        End Get
    End Property

    Public ReadOnly Property ContactID As Guid
        Get
            Return _ID
        End Get
    End Property

End Class
