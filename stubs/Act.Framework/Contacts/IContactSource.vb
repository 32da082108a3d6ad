' Stand-in for the host's Act.Framework.Contacts.IContactSource: where a current contact list comes
' from (a lookup), which ApplicationState.SetCurrentContactList takes with the list.
Namespace Act.Framework.Contacts
    Public Interface IContactSource
        ReadOnly Property Contacts As ContactList
        Function GetContacts(ByVal sortCriteria As Object) As ContactList
    End Interface
End Namespace
