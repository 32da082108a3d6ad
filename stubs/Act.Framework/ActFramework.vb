' Stand-in for the host's Act.Framework.ActFramework: the logon to a database. LogOn loads the
' stand-in database from its data file (ActDemo.pad, XML) into memory.
Namespace Act.Framework
    Public Class ActFramework
        Friend Store As StandInStore
        ''' <summary>The session logged on last; the host's own field pickers read its fields.</summary>
        Friend Shared LastLogOn As ActFramework
        Private Shared ReadOnly Sessions As New List(Of ActFramework)

        Public ReadOnly Property CurrentUser As Users.User
        Public ReadOnly Property Contacts As New Contacts.ContactManager(Me)
        Public ReadOnly Property Companies As New Companies.CompanyManager(Me)
        Public ReadOnly Property Groups As New Groups.GroupManager(Me)
        Public ReadOnly Property Opportunities As New Opportunities.OpportunityManager(Me)
        Public ReadOnly Property SupplementalFileManager As New SupplementalFiles.SupplementalFileManager(Me)
        Public ReadOnly Property LicenseManager As New Licensing.LicenseManager(Me)
        Public ReadOnly Property Database As New Database.DatabaseHelper()
        Public ReadOnly Property ActDatabase As New Database.ActDatabase(Me)
        Public ReadOnly Property Activities As New Activities.ActivityManager(Me)
        Public ReadOnly Property Lookups As New Lookups.LookupManager(Me)
        Public ReadOnly Property PickLists As New PickLists.PickListManager(Me)
        Public ReadOnly Property Users As New Users.UserManager(Me)
        Public ReadOnly Property Histories As New Histories.HistoryManager(Me)
        Public ReadOnly Property Notes As New Notes.NoteManager(Me)
        Public ReadOnly Property Products As New Opportunities.ProductManager(Me)
        Public ReadOnly Property StageManager As New Opportunities.StageManager(Me)
        Public ReadOnly Property PhoneManager As New Phones.PhoneMaskManager(Me)
        Public ReadOnly Property CustomEntities As New CustomEntities.CustomEntitiesManager(Me)
        Public ReadOnly Property Fields As New Database.FieldDescriptorManager(Me)
        Public ReadOnly Property Preferences As New Preferences.PreferenceManager(Me)
        Public ReadOnly Property CalendarDelegates As New CalendarDelegates.CalendarDelegateManager(Me)
        Public ReadOnly Property ActivitySeries As New ActivitySeries.ActivitySeriesTemplateManager()
        Public ReadOnly Property Associations As New Associations.AssociationsManager(Me)
        ''' <summary>The version of the host whose session this is (the stand-in's main window sets it), which
        ''' its database reports as its schema version; Nothing: the data file's.</summary>
        Public Property HostVersion As Version

        ''' <summary>The OLE DB connection string of the open database for the logged-on user.</summary>
        Public ReadOnly Property CurrentACTOLEDB2 As String
            Get
                Return "Provider=ACTOLEDB2.1;Data Source=" & Store.FilePath & ";User ID=" & CurrentUser.UserLogOn & ";Password=" & CurrentUser.Password & ";"
            End Get
        End Property

        ''' <summary>The open database, named by its data file.</summary>
        Public ReadOnly Property CurrentDatabase As String
            Get
                Return IO.Path.GetFileNameWithoutExtension(Store.FilePath)
            End Get
        End Property

        Public ReadOnly Property IsLoggedOn As Boolean
            Get
                Return CurrentUser IsNot Nothing
            End Get
        End Property

        ''' <summary>The field of any record type with this name ("TABLE.COLUMN") or display name; Nothing when none.</summary>
        Public Function GetFieldDescriptor(ByVal name As String, Optional ByVal isName As Boolean = False) As ComponentModel.DBFieldDescriptor
            Return Store.Field(name)
        End Function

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
            LastLogOn = Me
            Sessions.Add(Me)
        End Sub

        Public Sub LogOff()
            _CurrentUser = Nothing
            ' An add-on's own session logging off leaves the host's session, still logged on, as the last.
            Sessions.Remove(Me)
            If LastLogOn Is Me Then LastLogOn = Sessions.LastOrDefault()
            If Store IsNot Nothing Then Store.Detach()
            Store = Nothing
        End Sub
    End Class
End Namespace
