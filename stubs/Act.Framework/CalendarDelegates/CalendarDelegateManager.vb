' Stand-in for the host's calendar delegates (ActFramework.CalendarDelegates): the calendars of the
' stand-in database's users.
Namespace Act.Framework.CalendarDelegates
    Public Class CalendarDelegateManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>The calendar of the user with this ID; it throws when there is no such user.</summary>
        Public Function GetCalendarDelegateGrantorByAccessorId(ByVal userId As Guid) As CalendarDelegateGrantor
            Dim user = Framework.Store.Users.FirstOrDefault(Function(u) u.ID = userId)
            If user Is Nothing Then Throw New ArgumentException("No user with the ID " & userId.ToString() & ".")
            Return New CalendarDelegateGrantor(user)
        End Function
    End Class
End Namespace
