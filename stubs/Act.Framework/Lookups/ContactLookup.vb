' Stand-in for the host's Act.Framework.Lookups.ContactLookup: the contacts a lookup found.
Namespace Act.Framework.Lookups
    Public Class ContactLookup
        Implements Contacts.IContactSource

        Public ReadOnly Property Contacts As Contacts.ContactList Implements Contacts.IContactSource.Contacts

        Public Sub New(ByVal contacts As Contacts.ContactList)
            Me.Contacts = contacts
        End Sub

        ''' <summary>
        ''' Ignores sortCriteria and returns the found contacts in their stored order, where the
        ''' host sorts them by the criteria.
        ''' </summary>
        Public Function GetContacts(ByVal sortCriteria As Object) As Contacts.ContactList Implements Contacts.IContactSource.GetContacts
            Return Contacts
        End Function
    End Class
End Namespace
