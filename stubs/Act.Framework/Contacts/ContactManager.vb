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
    End Class
End Namespace
