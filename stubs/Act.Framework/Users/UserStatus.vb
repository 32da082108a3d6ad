' Stand-in for the host's Act.Framework.Users.UserStatus: whether a user may log on.
Namespace Act.Framework.Users
    Public Enum UserStatus
        Active
        Inactive
    End Enum
End Namespace
