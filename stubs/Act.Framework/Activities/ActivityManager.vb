' Stand-in for the host's Act.Framework.Activities.ActivityManager (ActFramework.Activities): reads
' the activities of the stand-in database (TBL_ACTIVITY).
Namespace Act.Framework.Activities
    Public Class ActivityManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>The activities scheduled with the contact, in the data file's order.</summary>
        Public Function GetActivitiesForContact(ByVal contact As Contacts.Contact, ByVal sortCriteria As Object) As ActivityList
            Dim table = Framework.Store.Table("TBL_ACTIVITY")
            If table Is Nothing OrElse contact Is Nothing Then Return New ActivityList({})
            Return New ActivityList(From r In table.Rows.Cast(Of DataRow)() Where String.Equals(r("CONTACTID").ToString(), contact.ID.ToString(), StringComparison.OrdinalIgnoreCase) Select New Activity(r))
        End Function
    End Class
End Namespace
