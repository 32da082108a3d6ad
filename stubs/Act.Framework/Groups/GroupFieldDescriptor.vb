' Stand-in for the host's Act.Framework.Groups.GroupFieldDescriptor: a field of the group records
' (a column of the stand-in database's table).
Namespace Act.Framework.Groups
    Public Class GroupFieldDescriptor
        Inherits ComponentModel.DBFieldDescriptor

        Friend Sub New(ByVal other As ComponentModel.DBFieldDescriptor)
            MyBase.New(other)
        End Sub
    End Class
End Namespace
