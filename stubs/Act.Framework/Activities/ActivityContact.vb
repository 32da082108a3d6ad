' Stand-in for the host's Act.Framework.Activities.ActivityContact: a contact an activity is
' scheduled with, by its key (the contact's ID).
Namespace Act.Framework.Activities
    Public Class ActivityContact
        Public ReadOnly Property Key As Guid

        Friend Sub New(ByVal key As Guid)
            Me.Key = key
        End Sub
    End Class
End Namespace
