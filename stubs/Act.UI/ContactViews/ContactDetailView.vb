' Stand-in for the host's Act.UI.ContactViews.ContactDetailView: the contact detail view.
Namespace Act.UI.ContactViews
    Public Class ContactDetailView
        Inherits DetailView
        Implements IContactDetailView

        Public Overrides ReadOnly Property RecordType As String = "Contact"
    End Class
End Namespace
