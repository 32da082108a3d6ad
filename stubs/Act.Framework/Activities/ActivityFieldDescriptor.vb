' Stand-in for the host's Act.Framework.Activities.ActivityFieldDescriptor: one field of the
' activities (ActivityField), read from an activity for sorts and filters.
Namespace Act.Framework.Activities
    Public Class ActivityFieldDescriptor
        Public ReadOnly Property Field As ActivityField

        Public Sub New(ByVal field As ActivityField)
            Me.Field = field
        End Sub

        Friend Function GetValue(ByVal activity As Activity) As Object
            Select Case Field
                Case ActivityField.adfOccurTime : Return activity.OccurTime
                Case ActivityField.adfTypeId : Return activity.ActivityTypeId
                Case ActivityField.ActivityStatus : Return activity.Status
                Case ActivityField.adfPriorityId : Return If(activity.Priority?.Id, -1)
                Case ActivityField.adfScheduledFor : Return activity.ScheduledFor
                Case Else : Return activity.ActivityId
            End Select
        End Function
    End Class
End Namespace
