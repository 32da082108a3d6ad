' Stand-in for the host's Act.Framework.ActFramework: the logon to a database. LogOn loads the
' stand-in database from its data file (ActDemo.pad, XML) into memory.
Namespace Act.Framework
    Public Class ActFramework
        Friend Store As StandInStore

        Public ReadOnly Property CurrentUser As Users.User
        Public ReadOnly Property Contacts As New Contacts.ContactManager(Me)
        Public ReadOnly Property Companies As New Companies.CompanyManager(Me)
        Public ReadOnly Property Groups As New Groups.GroupManager(Me)
        Public ReadOnly Property Opportunities As New Opportunities.OpportunityManager(Me)
        Public ReadOnly Property SupplementalFileManager As New SupplementalFiles.SupplementalFileManager(Me)
        Public ReadOnly Property LicenseManager As New Licensing.LicenseManager(Me)
        Public ReadOnly Property Database As New Database.DatabaseHelper()
        Public ReadOnly Property ActDatabase As New Database.ActDatabase(Me)

        Public ReadOnly Property IsLoggedOn As Boolean
            Get
                Return CurrentUser IsNot Nothing
            End Get
        End Property

        ''' <summary>Opens the database file and logs the user on; a wrong name or password throws.</summary>
        Public Sub LogOn(ByVal databasePath As String, ByVal userName As String, ByVal password As String)
            Dim store = StandInStore.Attach(databasePath)
            Dim user = store.Users.FirstOrDefault(Function(u) String.Equals(u.UserLogOn, userName, StringComparison.OrdinalIgnoreCase))
            If user Is Nothing OrElse user.Password <> If(password, "") Then
                store.Detach()
                Throw New UnauthorizedAccessException("The user name or password is not valid.")
            End If
            Me.Store = store
            _CurrentUser = user
        End Sub

        Public Sub LogOff()
            _CurrentUser = Nothing
            If Store IsNot Nothing Then Store.Detach()
            Store = Nothing
        End Sub
    End Class
End Namespace
