' Stand-in for the host's Act.Framework.CalendarDelegates.CalendarDelegateGrantor: a user whose
' calendar activities are scheduled on (an activity's organizer).
Namespace Act.Framework.CalendarDelegates
    Public Class CalendarDelegateGrantor
        Friend ReadOnly User As Users.User

        Friend Sub New(ByVal user As Users.User)
            Me.User = user
        End Sub

        Public Overrides Function ToString() As String
            Return User.DisplayName
        End Function
    End Class
End Namespace
