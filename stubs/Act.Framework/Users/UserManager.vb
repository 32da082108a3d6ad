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

        Public ReadOnly Property Users As User()
            Get
                Return Framework.Store.Users.ToArray()
            End Get
        End Property
    End Class
End Namespace
