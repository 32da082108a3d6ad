' Stand-in for the host's Act.UI.ContactViews.ContactListView: the contact list view.
Namespace Act.UI.ContactViews
    Public Class ContactListView
        Inherits RecordListView
        Implements IContactListView

        Public Overrides ReadOnly Property RecordType As String = "Contact"
    End Class
End Namespace
