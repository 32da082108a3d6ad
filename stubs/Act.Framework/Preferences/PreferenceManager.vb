' Stand-in for the host's preferences (ActFramework.Preferences): the logged-on user's preferences.
Namespace Act.Framework.Preferences
    Public Class PreferenceManager
        Public ReadOnly Property UserPreferences As UserPreferences

        Friend Sub New(ByVal framework As ActFramework)
            UserPreferences = New UserPreferences(framework)
        End Sub
    End Class
End Namespace
