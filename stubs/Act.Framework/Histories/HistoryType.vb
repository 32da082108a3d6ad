' Stand-in for the host's Act.Framework.Histories.HistoryType: a result a history of an activity type
' can have ("Call Completed", "Meeting Held", ...), shown by its name.
Namespace Act.Framework.Histories
    Public Class HistoryType
        Public ReadOnly Property Name As String
        ''' <summary>The activity type it is a result of ("Call").</summary>
        Public ReadOnly Property ActivityTypeName As String

        Public Sub New(ByVal name As String, Optional ByVal activityTypeName As String = Nothing)
            Me.Name = name
            Me.ActivityTypeName = activityTypeName
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
End Namespace
