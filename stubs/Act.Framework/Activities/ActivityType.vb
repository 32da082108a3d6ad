' Stand-in for the host's Act.Framework.Activities.ActivityType: a kind of activity (Call, Meeting,
' To-do...), one item of the data file's "Activity Types" pick list; its ID is its place there, from 1.
Namespace Act.Framework.Activities
    Public Class ActivityType
        Public ReadOnly Property Name As String
        Public ReadOnly Property ActivityTypeId As Integer

        Public Sub New(ByVal name As String, ByVal id As Integer)
            Me.Name = name : ActivityTypeId = id
        End Sub

        ''' <summary>Whether the type can be scheduled (every type of the stand-in).</summary>
        Public ReadOnly Property IsActive As Boolean = True

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
End Namespace
