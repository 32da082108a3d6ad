' Stand-in for the host's Act.UI.ApplicationState: the current record of each kind and the current
' record lists. Changing the current contact raises ActApplication.CurrentContactChanged.
Namespace Act.UI
    Public Class ApplicationState
        Private ReadOnly App As ActApplication
        Private _CurrentContact As Act.Framework.Contacts.Contact

        Friend Sub New(ByVal app As ActApplication)
            Me.App = app
        End Sub

        Public Property CurrentContactList As Act.Framework.Contacts.ContactList
        Public Property CurrentCompanyList As Act.Framework.Companies.CompanyList
        Public Property CurrentGroupList As Act.Framework.Groups.GroupList
        Public Property CurrentOpportunityList As Act.Framework.Opportunities.OpportunityList
        Public Property CurrentCompany As Act.Framework.Companies.Company
        Public Property CurrentGroup As Act.Framework.Groups.Group
        Public Property CurrentOpportunity As Act.Framework.Opportunities.Opportunity

        Public Property CurrentContact As Act.Framework.Contacts.Contact
            Get
                Return _CurrentContact
            End Get
            Set(ByVal value As Act.Framework.Contacts.Contact)
                _CurrentContact = value
                App.OnCurrentContactChanged()
            End Set
        End Property

        ''' <summary>Makes every record of the database current lists, the first of each current.</summary>
        Friend Sub LoadAll(ByVal framework As Act.Framework.ActFramework)
            CurrentContactList = framework.Contacts.GetContacts(Nothing)
            CurrentCompanyList = framework.Companies.GetCompanies(Nothing)
            CurrentGroupList = framework.Groups.GetGroups(Nothing)
            CurrentOpportunityList = framework.Opportunities.GetOpportunities(Nothing)
            CurrentCompany = CurrentCompanyList.FirstOrDefault()
            CurrentGroup = CurrentGroupList.FirstOrDefault()
            CurrentOpportunity = CurrentOpportunityList.FirstOrDefault()
            CurrentContact = CurrentContactList.FirstOrDefault()
        End Sub
    End Class
End Namespace
