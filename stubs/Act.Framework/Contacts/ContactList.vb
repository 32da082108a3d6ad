' Stand-in for the host's Act.Framework.Contacts.ContactList: records of TBL_CONTACT in the stand-in database.
Namespace Act.Framework.Contacts
    Public Class ContactList
        Inherits MutableEntities.MutableEntityList(Of Contact)

        Friend Sub New(ByVal items As IEnumerable(Of Contact))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
