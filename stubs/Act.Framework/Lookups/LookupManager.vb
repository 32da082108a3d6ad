' Stand-in for the host's lookup manager (ActFramework.Lookups): makes a lookup of contacts.
Namespace Act.Framework.Lookups
    Public Class LookupManager
        ''' <summary>The column of a lookup condition on this field.</summary>
        Public Function GetCriteriaColumn(ByVal field As ComponentModel.DBFieldDescriptor) As CriteriaColumn
            Return New CriteriaColumn(field)
        End Function

        ''' <summary>A lookup of exactly these contacts.</summary>
        Public Function LookupContacts(ByVal contacts As Contacts.ContactList) As Contacts.IContactSource
            Return New ContactLookup(contacts)
        End Function

        Private Class ContactLookup
            Implements Contacts.IContactSource

            Public ReadOnly Property Contacts As Contacts.ContactList Implements Contacts.IContactSource.Contacts

            Public Sub New(ByVal contacts As Contacts.ContactList)
                Me.Contacts = contacts
            End Sub
        End Class
    End Class
End Namespace
