' Stand-in for the host's Act.Framework.Contacts.ContactManager: reads the contact records of the stand-in
' database (TBL_CONTACT).
Namespace Act.Framework.Contacts
    Public Class ContactManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>Every record; the sort order is the data file's.</summary>
        Public Function GetContacts(ByVal sortCriteria As Object) As ContactList
            Return New ContactList(From r In Framework.Store.Table("TBL_CONTACT").Rows.Cast(Of DataRow)() Select New Contact(Framework, r))
        End Function

        ''' <summary>The records with these IDs, each once, in the order of the IDs (unknown IDs are skipped).</summary>
        Public Function GetContactsByID(ByVal sortCriteria As Object, ByVal ids As Guid()) As ContactList
            Dim table = Framework.Store.Table("TBL_CONTACT")
            Dim rows = From id In If(ids, {}).Distinct() Let r = table.Rows.Find(id) Where r IsNot Nothing Select r
            Return New ContactList(From r In StandInStore.Sorted(rows.ToList(), sortCriteria) Select New Contact(Framework, r))
        End Function

        Public Function GetContactAsContactList(ByVal contact As Contact) As ContactList
            Return New ContactList({contact})
        End Function
    End Class
End Namespace
