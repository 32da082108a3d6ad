' Stand-in for the host's Act.Framework.Users.User: a user of the stand-in database.
Namespace Act.Framework.Users
    Public Class User
        Public ReadOnly Property ID As Guid
        Public ReadOnly Property UserLogOn As String
        Public ReadOnly Property DisplayName As String
        Public ReadOnly Property Role As Role
        Friend ReadOnly Property Password As String
        Friend ReadOnly Property ContactID As Guid

        Friend Sub New(ByVal id As Guid, ByVal logOn As String, ByVal display As String, ByVal password As String, ByVal role As Role, ByVal contactID As Guid)
            Me.ID = id : UserLogOn = logOn : DisplayName = display
            Me.Password = If(password, "") : Me.Role = role : Me.ContactID = contactID
        End Sub
    End Class
End Namespace
