' Stand-in for the host's Act.Framework.Users.User: a user of the stand-in database.
Namespace Act.Framework.Users
    Public Class User
        Public ReadOnly Property ID As Guid
        Public ReadOnly Property UserLogOn As String
        Public ReadOnly Property DisplayName As String
        Public ReadOnly Property Role As Role
        Public Property Status As UserStatus
        Friend ReadOnly Property Password As String
        Friend ReadOnly Property ContactID As Guid
        Friend Property Store As StandInStore

        ''' <summary>The user's own contact record; Nothing when it has none.</summary>
        Public ReadOnly Property Contact As Contacts.Contact
            Get
                Dim row = Store.Table("TBL_CONTACT").Rows.Find(ContactID)
                Return If(row Is Nothing, Nothing, New Contacts.Contact(New ActFramework With {.Store = Store}, row))
            End Get
        End Property

        Friend Sub New(ByVal id As Guid, ByVal logOn As String, ByVal display As String, ByVal password As String, ByVal role As Role, ByVal contactID As Guid)
            Me.ID = id : UserLogOn = logOn : DisplayName = display
            Me.Password = If(password, "") : Me.Role = role : Me.ContactID = contactID
        End Sub

        ''' <summary>How user pickers show the user.</summary>
        Public Overrides Function ToString() As String
            Return DisplayName
        End Function
    End Class
End Namespace
