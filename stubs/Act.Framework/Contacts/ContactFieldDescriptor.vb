' Stand-in for the host's Act.Framework.Contacts.ContactFieldDescriptor: a field of the contact records
' (a column of the stand-in database's table).
Namespace Act.Framework.Contacts
    Public Class ContactFieldDescriptor
        Inherits ComponentModel.DBFieldDescriptor

        Friend Sub New(ByVal other As ComponentModel.DBFieldDescriptor)
            MyBase.New(other)
        End Sub
    End Class
End Namespace
