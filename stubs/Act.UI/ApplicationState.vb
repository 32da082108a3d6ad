' Stand-in for the host's Act.UI.ApplicationState: the current record of each kind and the current
' record lists. Changing the current contact raises ActApplication.CurrentContactChanged.
Namespace Act.UI
    Public Class ApplicationState
        Private ReadOnly App As ActApplication
        Private _CurrentContact As Act.Framework.Contacts.Contact

        ''' <summary>Raised when a detail view shows its layout.</summary>
        Public Event LayoutLoaded(ByVal e As LayoutDesigner.LayoutFileInfo)

        Friend Sub OnLayoutLoaded(ByVal e As LayoutDesigner.LayoutFileInfo)
            RaiseEvent LayoutLoaded(e)
        End Sub

        Friend Sub New(ByVal app As ActApplication)
            Me.App = app
        End Sub

        Public Property CurrentContactList As Act.Framework.Contacts.ContactList
        Public Property CurrentCompanyList As Act.Framework.Companies.CompanyList
        Public Property CurrentGroupList As Act.Framework.Groups.GroupList
        Public Property CurrentOpportunityList As Act.Framework.Opportunities.OpportunityList
        Private _CurrentCompany As Act.Framework.Companies.Company
        Private _CurrentGroup As Act.Framework.Groups.Group
        Private _CurrentOpportunity As Act.Framework.Opportunities.Opportunity

        ''' <summary>The current company; its detail view shows it.</summary>
        Public Property CurrentCompany As Act.Framework.Companies.Company
            Get
                Return _CurrentCompany
            End Get
            Set(ByVal value As Act.Framework.Companies.Company)
                _CurrentCompany = value
                App.DetailViews("Company").ShowRecord(CurrentCompanyList, value)
                App.OnCurrentRecordChanged("Company")
            End Set
        End Property

        Public Property CurrentGroup As Act.Framework.Groups.Group
            Get
                Return _CurrentGroup
            End Get
            Set(ByVal value As Act.Framework.Groups.Group)
                _CurrentGroup = value
                App.DetailViews("Group").ShowRecord(CurrentGroupList, value)
                App.OnCurrentRecordChanged("Group")
            End Set
        End Property

        Public Property CurrentOpportunity As Act.Framework.Opportunities.Opportunity
            Get
                Return _CurrentOpportunity
            End Get
            Set(ByVal value As Act.Framework.Opportunities.Opportunity)
                _CurrentOpportunity = value
                App.DetailViews("Opportunity").ShowRecord(CurrentOpportunityList, value)
                App.OnCurrentRecordChanged("Opportunity")
            End Set
        End Property

        Public Property CurrentContact As Act.Framework.Contacts.Contact
            Get
                Return _CurrentContact
            End Get
            Set(ByVal value As Act.Framework.Contacts.Contact)
                _CurrentContact = value
                App.DetailViews("Contact").ShowRecord(CurrentContactList, value)
                App.OnCurrentContactChanged()
            End Set
        End Property

        ''' <summary>Makes the list (of a lookup, the source) the current contact list, and its first contact current.</summary>
        Public Sub SetCurrentContactList(ByVal list As Act.Framework.Contacts.ContactList, ByVal source As Act.Framework.Contacts.IContactSource)
            CurrentContactList = list
            CurrentContact = list?.FirstOrDefault()
        End Sub

        ''' <summary>The lookups the current lists come from, which a new lookup adds to or narrows: the
        ''' current lists themselves.</summary>
        Public ReadOnly Property CurrentContactQuery As Act.Framework.Contacts.ContactList
            Get
                Return CurrentContactList
            End Get
        End Property

        Public ReadOnly Property CurrentCompanyQuery As Act.Framework.Companies.CompanyList
            Get
                Return CurrentCompanyList
            End Get
        End Property

        Public ReadOnly Property CurrentGroupQuery As Act.Framework.Groups.GroupList
            Get
                Return CurrentGroupList
            End Get
        End Property

        ''' <summary>The current opportunity list, which tells when a new opportunity is added to it.</summary>
        Public ReadOnly Property CurrentOpportunities As Act.Framework.Opportunities.OpportunityList
            Get
                Return CurrentOpportunityList
            End Get
        End Property

        Public ReadOnly Property CurrentOpportunityQuery As Act.Framework.Opportunities.OpportunityList
            Get
                Return CurrentOpportunityList
            End Get
        End Property

        ''' <summary>Makes the list (of a lookup, the source) the current opportunity list, and its first opportunity current.</summary>
        Public Sub SetCurrentOpportunityList(ByVal list As Act.Framework.Opportunities.OpportunityList, ByVal source As Act.Framework.Opportunities.IOpportunitySource)
            CurrentOpportunityList = list
            CurrentOpportunity = list?.FirstOrDefault()
        End Sub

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
