' Stand-in for the host's Act.Framework.Activities.ActivityDateFilterCriteria: keeps the activities
' whose date field falls in a date range.
Namespace Act.Framework.Activities
    Public Class ActivityDateFilterCriteria
        Implements IActivityFilterCriteria

        Private ReadOnly Field As ActivityFieldDescriptor
        Private ReadOnly Range As DateFilterCriteria.DateRange

        Public Sub New(ByVal field As ActivityFieldDescriptor, ByVal range As DateFilterCriteria.DateRange)
            Me.Field = field : Me.Range = range
        End Sub

        Public Function Matches(ByVal activity As Activity) As Boolean Implements IActivityFilterCriteria.Matches
            Return DateFilterCriteria.Contains(Range, CDate(Field.GetValue(activity)))
        End Function
    End Class
End Namespace
