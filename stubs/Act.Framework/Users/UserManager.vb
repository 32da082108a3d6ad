' Stand-in for the host's Act.Framework.Users.UserManager: the users of the stand-in database.
Namespace Act.Framework.Users
    Public Class UserManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        Public ReadOnly Property ActiveUsers As User()
            Get
                Return Framework.Store.Users.Where(Function(u) u.Status = UserStatus.Active).ToArray()
            End Get
        End Property

        ''' <summary>The user with that ID; Nothing when there is none.</summary>
        Public Function GetUser(ByVal id As Guid) As User
            Return Framework.Store.Users.FirstOrDefault(Function(u) u.ID = id)
        End Function

        Public ReadOnly Property Users As User()
            Get
                Return Framework.Store.Users.ToArray()
            End Get
        End Property

        ''' <summary>The user with that logon name; Nothing when there is none.</summary>
        Public Function GetUser(ByVal logOnName As String) As User
            Return Framework.Store.Users.FirstOrDefault(Function(u) String.Equals(u.UserLogOn, logOnName, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class
End Namespace
