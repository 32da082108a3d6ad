' Stand-in for the host's Act.Framework.Activities.ActivityContact: a contact an activity is
' scheduled with, by its key (the contact's ID).
Namespace Act.Framework.Activities
    Public Class ActivityContact
        Public ReadOnly Property Key As Guid
        ''' <summary>The name of the contact's company.</summary>
        Public ReadOnly Property CompanyName As String

        Friend Sub New(ByVal key As Guid)
            Me.Key = key
        End Sub

        Friend Sub New(ByVal key As Guid, ByVal companyName As String)
            Me.Key = key : Me.CompanyName = companyName
        End Sub

        ''' <summary>A contact read as the contact an activity is scheduled with.</summary>
        Public Shared Widening Operator CType(ByVal contact As Contacts.Contact) As ActivityContact
            Return New ActivityContact(contact.ID, contact.Company)
        End Operator
    End Class
End Namespace
