' Stand-in for the host's Act.Framework.ComponentModel.ContactListComponent: the list component of a
' contact layout, whose list is the contact list the view shows.
Namespace Act.Framework.ComponentModel
    Public Class ContactListComponent
        Inherits MutableEntityListComponent

        Public ReadOnly Property ContactList As Contacts.ContactList
            Get
                Return TryCast(MutableEntityList, Contacts.ContactList)
            End Get
        End Property
    End Class
End Namespace
