' Stand-in for the host's Act.Framework.Activities.ActivityPriority: the priority of an activity
' (Low, Medium, High), with its number.
Namespace Act.Framework.Activities
    Public Class ActivityPriority
        Public ReadOnly Property Name As String
        Public ReadOnly Property Id As Integer

        Friend Sub New(ByVal name As String, ByVal id As Integer)
            Me.Name = name : Me.Id = id
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
End Namespace
