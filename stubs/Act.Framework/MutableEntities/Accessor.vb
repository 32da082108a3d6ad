' Stand-in for the host's Act.Framework.MutableEntities.Accessor: a user a record's access is given to.
Namespace Act.Framework.MutableEntities
    Public Class Accessor
        Public ReadOnly Property Name As String

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        ''' <summary>The active users of the database.</summary>
        Friend Shared Function All(ByVal framework As ActFramework) As Accessor()
            Return framework.Users.ActiveUsers.Select(Function(u) New Accessor(u.DisplayName)).ToArray()
        End Function

        ''' <summary>Limits the record to these users (the managers' SetAccessors), or opens it to all.</summary>
        Friend Shared Sub SetAccessors(ByVal record As MutableEntity, ByVal accessors As Accessor())
            record.AccessorNames = String.Join("|", accessors.Select(Function(a) a.Name))
            record.AccessType = If(accessors.Length = 0, AccessType.Public, AccessType.Limited)
            record.Update()
        End Sub
    End Class
End Namespace
