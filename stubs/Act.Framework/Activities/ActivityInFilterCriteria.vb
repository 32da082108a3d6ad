' Stand-in for the host's Act.Framework.Activities.ActivityInFilterCriteria: keeps the activities
' whose field holds one of the values (none when no values are given).
Namespace Act.Framework.Activities
    Public Class ActivityInFilterCriteria
        Implements IActivityFilterCriteria

        Private ReadOnly Field As ActivityFieldDescriptor
        Private ReadOnly Values As Object()

        Public Sub New(ByVal field As ActivityFieldDescriptor, ByVal values As IEnumerable)
            Me.Field = field
            Me.Values = If(values Is Nothing, {}, values.Cast(Of Object)().ToArray())
        End Sub

        Public Function Matches(ByVal activity As Activity) As Boolean Implements IActivityFilterCriteria.Matches
            Dim value = Field.GetValue(activity)
            Return Values.Any(Function(v) Object.Equals(Convert.ChangeType(v, value.GetType()), value))
        End Function
    End Class
End Namespace
