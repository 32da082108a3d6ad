' Stand-in for the host's Act.Framework.Users.Role: a user's role (Administrator, Manager, Standard, ...).
Namespace Act.Framework.Users
    Public Class Role
        Public ReadOnly Property Name As String

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
End Namespace
