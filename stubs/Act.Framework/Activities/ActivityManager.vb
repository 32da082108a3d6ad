' Stand-in for the host's Act.Framework.Activities.ActivityManager (ActFramework.Activities): reads
' the activities of the stand-in database (TBL_ACTIVITY).
Namespace Act.Framework.Activities
    Public Class ActivityManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>A new activity for the logged-on user; Update schedules it.</summary>
        Public Function CreateActivity() As ActivityTemplate
            Return New ActivityTemplate With {.Framework = Framework, .Organizer = New CalendarDelegates.CalendarDelegateGrantor(Framework.CurrentUser), .StartTime = Now, .EndTime = Now}
        End Function

        ''' <summary>The fields of the activities (their names are the activity's properties, StartTime ...).</summary>
        Public Function GetFieldDescriptors() As ComponentModel.DBFieldDescriptor()
            Return Framework.Store.FieldsOf("TBL_ACTIVITY", Nothing).ToArray()
        End Function

        ''' <summary>The activities scheduled with the contact, in the data file's order.</summary>
        Public Function GetActivitiesForContact(ByVal contact As Contacts.Contact, ByVal sortCriteria As Object) As ActivityList
            Dim table = Framework.Store.Table("TBL_ACTIVITY")
            If table Is Nothing OrElse contact Is Nothing Then Return New ActivityList({})
            Return New ActivityList(From r In table.Rows.Cast(Of DataRow)() Where String.Equals(r("CONTACTID").ToString(), contact.ID.ToString(), StringComparison.OrdinalIgnoreCase) Select New Activity(r))
        End Function
    End Class
End Namespace
