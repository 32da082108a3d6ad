' Stand-in for the host's Act.UI UILookupManager (ActApplication.UILookupManager): the host's Lookup
' windows.
Namespace Act.UI
    Public Class UILookupManager
        Private ReadOnly App As ActApplication

        Friend Sub New(ByVal app As ActApplication)
            Me.App = app
        End Sub

        ''' <summary>Opens the Lookup window of the field.</summary>
        Public Sub ShowLookup(ByVal field As Act.Framework.MutableEntities.MutableEntityFieldDescriptor)
            Using dialog As New Lookups.LookupByEntityDialog(App, CType(field, Act.Framework.ComponentModel.DBFieldDescriptor))
                dialog.ShowDialog(App)
            End Using
        End Sub

        ''' <summary>Looks up every contact, company or group: the current list holds them all.</summary>
        Public Sub LookupAllContacts()
            App.ApplicationState.CurrentContactList = App.ActFramework.Contacts.GetContacts(Nothing)
        End Sub

        Public Sub LookupAllCompanies()
            App.ApplicationState.CurrentCompanyList = App.ActFramework.Companies.GetCompanies(Nothing)
        End Sub

        Public Sub LookupAllGroups()
            App.ApplicationState.CurrentGroupList = App.ActFramework.Groups.GetGroups(Nothing)
        End Sub

        ''' <summary>Looks up the given records: the current list holds them. The stand-in has one detail view per record type, so the flag changes nothing.</summary>
        Public Sub LookupContacts(ByVal list As Act.Framework.Contacts.ContactList)
            App.ApplicationState.CurrentContactList = list
        End Sub

        Public Sub LookupCompanies(ByVal list As Act.Framework.Companies.CompanyList, Optional ByVal showList As Boolean = True)
            App.ApplicationState.CurrentCompanyList = list
        End Sub

        Public Sub LookupGroups(ByVal list As Act.Framework.Groups.GroupList)
            App.ApplicationState.CurrentGroupList = list
        End Sub
    End Class
End Namespace
