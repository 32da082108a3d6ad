Namespace ACTExpo
    ''' <summary>
    ''' What the add-ons ask of the host about its views, tables and records: which view is shown
    ''' (ViewType), the table it shows (TableType), its current record and record list, the host's
    ''' version, language and database. The enums keep one value for each kind; the other names
    ''' that parts use for the same kind share its value.
    ''' </summary>
    Public Module ACTFunctions

        ''' <summary>
        ''' The host's views. Command and ActTopWindow index arrays by these values, so they run 0 to
        ''' n-1 without gaps; each value has the names parts use for it. ToString gives the name
        ''' the binary search of the sorted names meets, so each value's own name (ContactDetails,
        ''' ...) keeps its place in the list. AccLayout to ProjLayout are the record layouts (010
        ''' relies on that order).
        ''' </summary>
        Public Enum ViewType
            None = 0
            AccLayout = 1
            ContactMainFront = 1
            ContactDetail = 1
            Contact = 1
            Contact_Details = 1
            ContactsDetailView = 1
            ContactDetailsView = 1
            ContactView = 1
            ViewContact = 1
            vwContact = 1
            ContactDetails = 1
            ContactDetailGeneral = 1
            CDTC_CONTACT_VIEW = 1
            Company_Details = 2
            CompanyDetail = 2
            Company = 2
            CompanyDetails = 2
            CompanyDetailsView = 2
            CompanyView = 2
            ViewCompany = 2
            vwCompany = 2
            CompanyMainFront = 2
            CDTC_COMPANY_VIEW = 2
            GroupDetails = 3
            GroupDetail = 3
            Group = 3
            GroupDetailsView = 3
            GroupView = 3
            ViewGroup = 3
            GroupMainFront = 3
            GroupDetailGeneral = 3
            GroupMaster = 3
            ContactGroup_Details = 3
            CDTC_GROUP_VIEW = 3
            Opportunity_Details = 4
            Opportunity = 4
            OpportunityDetails = 4
            OpportunityDetailView = 4
            OpportunityDetailsView = 4
            OpportunityView = 4
            ViewOpportunity = 4
            OpportunityMainFront = 4
            OppLayout = 4
            CDTC_OPPORTUNITY_VIEW = 4
            ProjLayout = 4
            vtContactList = 5
            ContactListView = 5
            Contacts = 5
            ContactsView = 5
            ContactList = 5
            vtCompanyList = 6
            CompanyListView = 6
            Companies = 6
            CompaniesView = 6
            All_Companies = 6
            CompanyList = 6
            Groups = 7
            GroupListView = 7
            GroupList = 7
            GroupsView = 7
            vtGroupList = 7
            OpportunityList = 8
            OpportunityListView = 8
            Opportunities = 8
            OpportunitiesView = 8
            All_Opportunities = 8
            ViewOpportunityGrid = 8
            vtOpportunitiesList = 8
            Sales = 8
            Tasks = 9
            TaskListView = 9
            TaskList = 9
            ToDo = 9
            vtTodo = 9
            CDTC_TASK_LIST_VIEW = 9
            Calendar = 10
            CalendarView = 10
            MyCalendar = 10
            CalendarDay = 10
            vtCalendarDay = 10
            CDTC_CALENDAR_VIEW = 10
            Dashboard = 11
            MyPage = 11
            ReportListView = 12
            ReportList = 12
            Report = 12
            HistoryListView = 13
            HistoryList = 13
            History = 13
            HistoryView = 13
            CDTC_HISTORY_VIEW = 13
            ' Views the host stand-in does not show; each keeps its own value.
            Activities = 14
            ActivitiesView = 15
            Activity = 16
            ActivityManagerView = 17
            ActivityView = 18
            Apps = 19
            AttachmentView = 20
            Boomerang_Automation = 21
            BusinessProcessView = 22
            CDTC_ATTENDEE_VIEW = 23
            CDTC_DOCUMENT_VIEW = 24
            CDTC_LEAD_VIEW = 25
            CDTC_NOTE_VIEW = 26
            CDTC_OPPORTUNITY_CONTACT_PRODUCT_VIEW = 27
            CDTC_PRODUCT_VIEW = 28
            CardView = 29
            ClientCase = 30
            Companies2 = 31
            CompaniesHistory = 32
            CompaniesTree = 33
            CompanyAttachmentsView = 34
            CompanyDivision = 35
            CompanyNotesView = 36
            Company_Insert = 37
            ContactAttachmentsView = 38
            ContactGroup_Insert = 40
            ContactMultiGroup_Details = 41
            ContactMultiGroup_Insert = 42
            ContactNotesView = 43
            ContactsHistory = 44
            ContactsSplitView = 45
            Contact_Insert = 46
            DetailsView = 47
            Email = 48
            [Event] = 49
            ExceptViews = 50
            FieldsView = 51
            FileLinkView = 52
            FirstLook = 53
            GlobalContacts = 54
            Grid = 55
            GroupAttachmentsView = 56
            GroupByView = 57
            GroupNotesView = 58
            GroupsCalendar = 59
            GroupsHistory = 60
            GroupsTree = 61
            Groupware = 62
            Incidents = 63
            Insights = 64
            LabelSheet = 65
            Leads = 66
            LeadsHistory = 67
            Letter = 68
            List = 69
            ListView = 70
            ListViews = 71
            LogsView = 72
            Lookup = 73
            Mail = 74
            Marketing_Campaigns = 75
            NoteDetailsView = 76
            Notes = 77
            NoteView = 78
            Operations = 79
            OpportunitiesHistory = 80
            OpportunityAttachmentsView = 81
            OpportunityLinksView = 82
            OpportunityNotesView = 83
            OpportunityPartnerView = 84
            OpportunityProductView = 85
            Opportunity_Insert = 86
            OptionsView = 87
            OrgStructureView = 88
            Overview = 89
            PlannerView = 90
            PricelistView = 91
            Product = 92
            ProjDeliverable = 93
            ProjectLeads = 94
            Projects = 95
            QuickChart = 96
            QuickReport = 97
            QuoteLine = 98
            QuoteList = 99
            ReferralDetailsView = 100
            RelationshipsView = 101
            ResourceAssignmentPreference = 102
            ResourceMatrixView = 103
            ResourceOverview = 104
            ResourceView = 105
            Schedule = 107
            SchedulerView = 108
            ScheduleView = 109
            SecondaryContactsView = 110
            Security = 111
            Social_Media = 112
            SupportIssue = 113
            Synchronized_Contact_Detail = 114
            TeamCalendar = 115
            vtCalendarMonth = 116
            vtCalendarWeek = 117
            vtCalendarYear = 118
            vtGanttChart = 119
            vtLetters = 120
            vtNotes = 121
            vtOutLook = 122
        End Enum

        ' The names the Automatic Web Forms add-on (012) gives views and the host version it is
        ' built for: constants of the module it imports rather than more names in the enums, whose
        ' ToString (the binary search of their sorted names) another name would move to another
        ' of a value's names (other parts show those).
        Public Const ContactDetailsFront As ViewType = ViewType.ContactList
        Public Const CompanyDetailsFront As ViewType = ViewType.CompanyList
        Public Const GroupDetailsFront As ViewType = ViewType.GroupList
        Public Const OpportunityDetailsFront As ViewType = ViewType.OpportunityList
        Public Const ActivityMainFileAttachment As ViewType = ViewType.AttachmentView
        Public Const CompanyMainFileAttachment As ViewType = ViewType.CompanyAttachmentsView
        Public Const ContactMainFileAttachment As ViewType = ViewType.ContactAttachmentsView
        Public Const GroupMainFileAttachment As ViewType = ViewType.GroupAttachmentsView
        Public Const OpportunityMainFileAttachment As ViewType = ViewType.OpportunityAttachmentsView
        ''' <summary>The host version 012 is built for, v14.1 (ACT 2012).</summary>
        Public Const v14_1 As FenmelixAddon.ActVersion = FenmelixAddon.ActVersion.ACT2012

        ''' <summary>
        ''' The host's tables. None (0) is an unknown table; the four main entities are 1 to 4, which
        ''' parts use as indexes of five-slot arrays; each value has the names parts use for it, and
        ''' its own name (Contact, ...) keeps the place where ToString finds it (013 takes table names
        ''' from ToString).
        ''' </summary>
        Public Enum TableType
            None = 0
            NotSet = 0
            NotDefined = 0
            Invalid = 0
            Undefined = 0
            Unknown = 0
            Contacts = 1
            ACTContact = 1
            ContactTable = 1
            TableContact = 1
            tContact = 1
            Contact = 1
            ttContact = 1
            ttContacts = 1
            tblContact = 1
            ACT_CONTACT_FIELDS = 1
            People = 1
            tContacts = 1
            Companies = 2
            ACTCompany = 2
            CompanyTable = 2
            TableCompany = 2
            tCompany = 2
            Company = 2
            ttCompany = 2
            ttCompanies = 2
            tblCompany = 2
            ACT_ACCOUN_FIELDS = 2
            Organisation = 2
            Foncs = 2
            tCompanies = 2
            Groups = 3
            ACTGroup = 3
            GroupTable = 3
            TableGroup = 3
            Group = 3
            tGroups = 3
            ttGroup = 3
            ttGroups = 3
            tblGroup = 3
            ACT_GROUP_FIELDS = 3
            MeetingAndCall = 3
            tGroup = 3
            Opportunities = 4
            OpportunityTable = 4
            TableOpportunity = 4
            tOpportunity = 4
            tOpportunities = 4
            Opportunity = 4
            ttOpportunities = 4
            tblOpportunity = 4
            ACT_OPPOR_FIELDS = 4
            deal = 4
            ttOpportunity = 4
            History = 5
            tHistory = 5
            ttHistory = 5
            Note = 6
            tNote = 6
            ttNote = 6
            Activity = 7
            tActivity = 7
            ttActivity = 7
            Product = 8
            ProductTable = 8
            CustomTable = 9
            Custom = 9
            CustomEntities = 9
            tblCustomTable = 9
            tCustomTable = 9
            tOther_custom_tables = 9
            CustomEntity = 9
            Other = 10
            ' Tables the parts name that the host stand-in does not hold; each keeps its own value.
            ActivityAttachement = 11
            HistoryAttachement = 12
            NoteAttachement = 13
            Attachment = 14
            Signature = 15
            Subform = 16
            Export = 17
            ''' <summary>013's BeyondTrust lists: the opportunity fields its survey job writes (CboACTFields.Populate2).</summary>
            Rep = 18
            Second = 19
            MainTable = 20
            NUTable = 21
            Promotion = 22
            [Property] = 23
            Quote = 24
            MembershipDefinition = 25
            MembershipActivityAssociation = 26
            MembershipContactAssociation = 27
            MembershipHierarchicalAssociation = 28
            Prediction = 29
            [Case] = 30
            Opportunity_1 = 31
            tLead = 32
            CustomSubTable = 33
            tTimelessActivities = 34
            ttOpportunityProduct = 35
        End Enum

        ''' <summary>What kind of view is shown: a record's layout, a list (grid) of records, or
        ''' neither. The names of each value are the spellings parts use.</summary>
        Public Enum GenericViewType
            Unknown = 0
            PhoneView = 1
            [Single] = 1
            MainEntity = 1
            Layout = 1
            List = 2
            Grid = 2
            Listview = 2
            Selection = 2
        End Enum

        Public Enum ClearanceType
            UsageClearance = 0
        End Enum

        ''' <summary>The host's language edition; UK uses the US names.</summary>
        Public Enum ActRegionalVersion
            US = 0
            UK = 1
            D = 2
            German = 2
            FR = 3
            French = 3
        End Enum

        ''' <summary>The host's major versions, as GetCurrentVersionOfACT gives them.</summary>
        Public Enum version
            v17 = 17
        End Enum

#Region "Views"
        ''' <summary>The kind of a view from the host's view interfaces (Act.UI.IContactDetailView,
        ''' ...); an Act.UI.ActApplication stands for its current view. None for any other view.</summary>
        Public Function GetViewType(ByVal view As Object) As ViewType
            If TypeOf view Is Act.UI.ActApplication Then view = CType(view, Act.UI.ActApplication).CurrentView
            If view Is Nothing Then Return ViewType.None
            Dim names = view.GetType().GetInterfaces().Select(Function(i) i.FullName).ToList()
            For Each pair In ViewInterfaces
                If names.Contains(pair.Key) Then
                    ' The host names its opportunity list by IOpportunityView; its detail view is
                    ' a view of its own type.
                    If pair.Value = ViewType.OpportunityList AndAlso view.GetType().Name = "OpportunityDetailView" Then Return ViewType.OpportunityDetails
                    Return pair.Value
                End If
            Next
            Return ViewType.None
        End Function

        Private ReadOnly ViewInterfaces As KeyValuePair(Of String, ViewType)() = {
            New KeyValuePair(Of String, ViewType)("Act.UI.IContactDetailView", ViewType.ContactDetails),
            New KeyValuePair(Of String, ViewType)("Act.UI.IContactListView", ViewType.ContactList),
            New KeyValuePair(Of String, ViewType)("Act.UI.ICompanyDetailView", ViewType.CompanyDetails),
            New KeyValuePair(Of String, ViewType)("Act.UI.ICompanyListView", ViewType.CompanyList),
            New KeyValuePair(Of String, ViewType)("Act.UI.IGroupDetailView", ViewType.GroupDetails),
            New KeyValuePair(Of String, ViewType)("Act.UI.IGroupListView", ViewType.GroupList),
            New KeyValuePair(Of String, ViewType)("Act.UI.IOpportunityView", ViewType.OpportunityList),
            New KeyValuePair(Of String, ViewType)("Act.UI.ITaskView", ViewType.TaskList),
            New KeyValuePair(Of String, ViewType)("Act.UI.ICalendarView", ViewType.Calendar),
            New KeyValuePair(Of String, ViewType)("Act.UI.IDashboardView", ViewType.Dashboard)}

        ''' <summary>The country code of the phone number on the user's own contact record ("44"); empty when
        ''' the user has no record or the number names no country.</summary>
        Public Function GetMyRecordCountryCode(ByVal ACTAPPL As Act.UI.ActApplication) As String
            Dim myRecord = ACTAPPL.ActFramework.CurrentUser.Contact
            Dim fd = ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor("Phone", True)
            If myRecord Is Nothing OrElse fd Is Nothing Then Return String.Empty
            Return New Act.Framework.Phones.PhoneNumber(CStr(If(fd.GetValue(myRecord), ""))).CountryCode
        End Function

        Public Function GetCurrentViewType(ByVal ACTAPPL As Act.UI.ActApplication) As ViewType
            Return GetViewType(ACTAPPL.CurrentView)
        End Function

        ''' <summary>The table a view shows: the record type of a record view, Activity for the task
        ''' list and calendar, History for the history list, else None.</summary>
        Public Function GetTableFromView(ByVal view As Object) As TableType
            Select Case GetViewType(view)
                Case ViewType.ContactDetails, ViewType.ContactList : Return TableType.Contact
                Case ViewType.CompanyDetails, ViewType.CompanyList : Return TableType.Company
                Case ViewType.GroupDetails, ViewType.GroupList : Return TableType.Group
                Case ViewType.OpportunityDetails, ViewType.OpportunityList : Return TableType.Opportunity
                Case ViewType.TaskList, ViewType.Calendar : Return TableType.Activity
                Case ViewType.HistoryList : Return TableType.History
                Case Else : Return TableType.None
            End Select
        End Function

        ''' <summary>The table of the view the host shows.</summary>
        Public Function GetTableTypeFromView(ByVal ACTAPPL As Act.UI.ActApplication) As TableType
            Return GetTableFromView(ACTAPPL.CurrentView)
        End Function

        ''' <summary>The main entity (contact, company, group, opportunity) a view shows, else None.</summary>
        Public Function GetMainEntityTypeFromView(ByVal view As Object) As TableType
            Dim tt = GetTableFromView(view)
            Return If(isMainEntity(tt), tt, TableType.None)
        End Function

        Public Function isMainEntity(ByVal tt As TableType) As Boolean
            Return tt = TableType.Contact OrElse tt = TableType.Company OrElse tt = TableType.Group OrElse tt = TableType.Opportunity
        End Function

        ''' <summary>Layout for a record's detail view, Grid for a list of records, else Unknown.</summary>
        Public Function GetViewGenericType(ByVal view As Object) As GenericViewType
            Select Case GetViewType(view)
                Case ViewType.ContactDetails, ViewType.CompanyDetails, ViewType.GroupDetails, ViewType.OpportunityDetails
                    Return GenericViewType.Layout
                Case ViewType.ContactList, ViewType.CompanyList, ViewType.GroupList, ViewType.OpportunityList, ViewType.TaskList, ViewType.HistoryList, ViewType.ReportList
                    Return GenericViewType.Grid
                Case Else
                    Return GenericViewType.Unknown
            End Select
        End Function

        Public Function GetCurrentViewGenericType(ByVal ACTAPPL As Act.UI.ActApplication) As GenericViewType
            Return GetViewGenericType(ACTAPPL.CurrentView)
        End Function

        ''' <summary>As GetCurrentViewGenericType, but Unknown for views of other than the main entities.</summary>
        Public Function GetCurrentViewGenericMainEntitiesOnlyType(ByVal ACTAPPL As Act.UI.ActApplication) As GenericViewType
            If Not isMainEntity(GetTableFromView(ACTAPPL.CurrentView)) Then Return GenericViewType.Unknown
            Return GetViewGenericType(ACTAPPL.CurrentView)
        End Function

        ''' <summary>Shows the list view of a main entity, with its current lookup.</summary>
        Public Sub ShowListView(ByVal ACTAPPL As Act.UI.ActApplication, ByVal tt As TableType)
            Select Case tt
                Case TableType.Contact : ACTAPPL.UIContactManager.ShowListView()
                Case TableType.Company : ACTAPPL.UICompanyManager.ShowListView()
                Case TableType.Group : ACTAPPL.UIGroupManager.ShowListView()
                Case TableType.Opportunity : ACTAPPL.UIOpportunityManager.ShowListView()
            End Select
        End Sub
#End Region

#Region "Records"
        ''' <summary>The current record of the table the current view shows; Nothing for other views.</summary>
        Public Function GetCurrentRecord(ByVal ACTAPPL As Act.UI.ActApplication) As Act.Framework.MutableEntities.MutableEntity
            Dim state = ACTAPPL.ApplicationState
            Select Case GetTableFromView(ACTAPPL.CurrentView)
                Case TableType.Contact : Return state.CurrentContact
                Case TableType.Company : Return state.CurrentCompany
                Case TableType.Group : Return state.CurrentGroup
                Case TableType.Opportunity : Return state.CurrentOpportunity
                Case Else : Return Nothing
            End Select
        End Function

        ''' <summary>The current lookup (record list) of the table the current view shows; Nothing for other views.</summary>
        Public Function GetCurrentRecordList(ByVal ACTAPPL As Act.UI.ActApplication) As Object
            Dim state = ACTAPPL.ApplicationState
            Select Case GetTableFromView(ACTAPPL.CurrentView)
                Case TableType.Contact : Return state.CurrentContactList
                Case TableType.Company : Return state.CurrentCompanyList
                Case TableType.Group : Return state.CurrentGroupList
                Case TableType.Opportunity : Return state.CurrentOpportunityList
                Case Else : Return Nothing
            End Select
        End Function

        ''' <summary>Every record of the table the current view shows; Nothing for other views.</summary>
        Public Function GetCurrentAllRecords(ByVal ACTAPPL As Act.UI.ActApplication) As Object
            Dim fw = ACTAPPL.ActFramework
            Select Case GetTableFromView(ACTAPPL.CurrentView)
                Case TableType.Contact : Return fw.Contacts.GetContacts(Nothing)
                Case TableType.Company : Return fw.Companies.GetCompanies(Nothing)
                Case TableType.Group : Return fw.Groups.GetGroups(Nothing)
                Case TableType.Opportunity : Return fw.Opportunities.GetOpportunities(Nothing)
                Case Else : Return Nothing
            End Select
        End Function

        ''' <summary>The current record alone, as a list; empty when there is none.</summary>
        Public Function GetCurrentRecordAsRecordList(ByVal ACTAPPL As Act.UI.ActApplication) As List(Of Object)
            Dim record = GetCurrentRecord(ACTAPPL)
            Return If(record Is Nothing, New List(Of Object), New List(Of Object) From {record})
        End Function

        ''' <summary>The records selected in the current list view, in list order; empty elsewhere.</summary>
        Public Function GetCurrentSelectedRecordInListview(ByVal ACTAPPL As Act.UI.ActApplication) As List(Of Object)
            Dim view = TryCast(ACTAPPL.CurrentView, Act.UI.RecordListView)
            If view Is Nothing Then Return New List(Of Object)
            Return view.SelectedRecords.Cast(Of Object)().ToList()
        End Function

        ''' <summary>Makes every record of the current view's table its current lookup, as the
        ''' host's Lookup All does, and shows it.</summary>
        Public Sub LookupAllRecords(ByVal ACTAPPL As Act.UI.ActApplication)
            Dim state = ACTAPPL.ApplicationState
            Dim fw = ACTAPPL.ActFramework
            Dim tt = GetTableFromView(ACTAPPL.CurrentView)
            Select Case tt
                Case TableType.Contact : state.CurrentContactList = fw.Contacts.GetContacts(Nothing)
                Case TableType.Company : state.CurrentCompanyList = fw.Companies.GetCompanies(Nothing)
                Case TableType.Group : state.CurrentGroupList = fw.Groups.GetGroups(Nothing)
                Case TableType.Opportunity : state.CurrentOpportunityList = fw.Opportunities.GetOpportunities(Nothing)
                Case Else : Return
            End Select
            If GetViewGenericType(ACTAPPL.CurrentView) = GenericViewType.Grid Then ShowListView(ACTAPPL, tt)
        End Sub

        ''' <summary>Saves the record being edited, as the host's File > Save does; without that
        ''' command the current record is stored as it is.</summary>
        Public Sub SaveCurrentRecord(ByVal ACTAPPL As Act.UI.ActApplication)
            If ACTAPPL.RunCommand("act-ui://com.act/application/menu/file/save") Then Return
            Dim record = GetCurrentRecord(ACTAPPL)
            If record IsNot Nothing Then record.Update()
        End Sub

        Public Function isCurrentRecord(ByVal ACTAPPL As Act.UI.ActApplication, ByVal record As Object) As Boolean
            Dim current = GetCurrentRecord(ACTAPPL)
            Return current IsNot Nothing AndAlso record IsNot Nothing AndAlso current.ID = CType(record, Act.Framework.MutableEntities.MutableEntity).ID
        End Function

        ''' <summary>The main entity a record belongs to, else None.</summary>
        Public Function GetTableFromRecord(ByVal record As Object, Optional ByVal ACTAPPL As Act.UI.ActApplication = Nothing) As TableType
            If TypeOf record Is Act.Framework.Contacts.Contact Then Return TableType.Contact
            If TypeOf record Is Act.Framework.Companies.Company Then Return TableType.Company
            If TypeOf record Is Act.Framework.Groups.Group Then Return TableType.Group
            If TypeOf record Is Act.Framework.Opportunities.Opportunity Then Return TableType.Opportunity
            Return TableType.None
        End Function

        ''' <summary>The record of a main entity with that ID (a Guid or its text), else Nothing.</summary>
        Public Function GetRecordByID(ByVal id As Object, ByVal tt As TableType) As Act.Framework.MutableEntities.MutableEntity
            Dim fw = Act.UI.ActApplication.Instance.ActFramework
            Dim ids = {If(TypeOf id Is Guid, CType(id, Guid), New Guid(CStr(id)))}
            Dim list As IEnumerable(Of Act.Framework.MutableEntities.MutableEntity)
            Select Case tt
                Case TableType.Contact : list = fw.Contacts.GetContactsByID(Nothing, ids)
                Case TableType.Company : list = fw.Companies.GetCompanies(Nothing).Where(Function(r) r.ID = ids(0))
                Case TableType.Group : list = fw.Groups.GetGroupsByID(Nothing, ids)
                Case TableType.Opportunity : list = fw.Opportunities.GetOpportunities(Nothing).Where(Function(r) r.ID = ids(0))
                Case Else : Return Nothing
            End Select
            Return list.FirstOrDefault()
        End Function

        ''' <summary>A record's name: a contact's full name, else the record's Name.</summary>
        Public Function GetName(ByVal record As Object) As String
            If TypeOf record Is Act.Framework.Contacts.Contact Then Return CType(record, Act.Framework.Contacts.Contact).FullName
            Return CStr(CallByName(record, "Name", CallType.Get))
        End Function

        ''' <summary>Every group, by name.</summary>
        Public Function GetGroupsSortedByName(Optional ByVal ACTAPPL As Act.UI.ActApplication = Nothing) As Act.Framework.Groups.GroupList
            Dim groups = If(ACTAPPL, Act.UI.ActApplication.Instance).ActFramework.Groups
            Dim ids = groups.GetGroups(Nothing).OrderBy(Function(g) g.Name, StringComparer.CurrentCultureIgnoreCase).Select(Function(g) g.ID).ToArray()
            Return groups.GetGroupsByID(Nothing, ids)
        End Function
#End Region

#Region "Tables and fields"
        ''' <summary>The table a friendly (display) name stands for, singular or plural, e.g.
        ''' "Contact" or "Opportunities"; Other for any other name.</summary>
        Public Function GetTableTypeFromTableFriendlyName(ByVal friendlyName As String) As TableType
            Select Case If(friendlyName, "").Trim().ToLowerInvariant()
                Case "contact", "contacts" : Return TableType.Contact
                Case "company", "companies" : Return TableType.Company
                Case "group", "groups" : Return TableType.Group
                Case "opportunity", "opportunities" : Return TableType.Opportunity
                Case "history", "histories" : Return TableType.History
                Case "note", "notes" : Return TableType.Note
                Case "activity", "activities" : Return TableType.Activity
                Case "product", "products" : Return TableType.Product
                Case Else : Return TableType.Other
            End Select
        End Function

        ''' <summary>The name of a main entity's table in the host's language.</summary>
        Public Function GetLocalizedTableName(ByVal ACTAPPL As Act.UI.ActApplication, ByVal tt As TableType) As String
            Dim names As String()
            Select Case GetACTRegionalVersion(ACTAPPL)
                Case ActRegionalVersion.D : names = {"Kontakt", "Firma", "Gruppe", "Verkaufschance"}
                Case ActRegionalVersion.FR : names = {"Contact", "Société", "Groupe", "Opportunité"}
                Case Else : names = {"Contact", "Company", "Group", "Opportunity"}
            End Select
            Return If(isMainEntity(tt), names(tt - 1), tt.ToString())
        End Function

        ''' <summary>A field of a main entity's table by its real (TABLE.COLUMN) or display name,
        ''' "Table.Display name" too; Nothing when the table has no such field.</summary>
        Public Function GetFieldDescriptor(ByVal ACTAPPL As Act.UI.ActApplication, ByVal tt As TableType, ByVal name As String) As Act.Framework.ComponentModel.DBFieldDescriptor
            Dim fw = ACTAPPL.ActFramework
            Dim fields As IEnumerable(Of Act.Framework.ComponentModel.DBFieldDescriptor)
            Select Case tt
                Case TableType.Contact : fields = fw.Contacts.GetContactFieldDescriptors()
                Case TableType.Company : fields = fw.Companies.GetCompanyFieldDescriptors()
                Case TableType.Group : fields = fw.Groups.GetGroupFieldDescriptors()
                Case TableType.Opportunity : fields = fw.Opportunities.GetOpportunityFieldDescriptors()
                Case Else : Return Nothing
            End Select
            Dim display = name
            If name.StartsWith(GetLocalizedTableName(ACTAPPL, tt) & ".", StringComparison.OrdinalIgnoreCase) Then display = name.Substring(name.IndexOf("."c) + 1)
            Return fields.FirstOrDefault(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(f.DisplayName, display, StringComparison.OrdinalIgnoreCase))
        End Function

        Private Function FieldAttribute(Of T As Attribute)(ByVal field As Object) As T
            Return CType(field, Act.Framework.ComponentModel.DBFieldDescriptor).Attributes.OfType(Of T)().FirstOrDefault()
        End Function

        ''' <summary>The number of decimals of a numeric field; -1 when it has none set.</summary>
        Public Function GetDecimalAttribute(ByVal field As Object) As Integer
            Dim a = FieldAttribute(Of Act.Framework.MutableEntities.DecimalPrecisionAttribute)(field)
            Return If(a Is Nothing, -1, a.Right)
        End Function

        ''' <summary>The number of decimals and of digits left of the point of a numeric field; Nothing when it has none set.</summary>
        Public Function GetDecimalPrecisionAttribute(ByVal field As Object) As Act.Framework.MutableEntities.DecimalPrecisionAttribute
            Return FieldAttribute(Of Act.Framework.MutableEntities.DecimalPrecisionAttribute)(field)
        End Function

        ''' <summary>The number of decimals of a numeric field; 0 when it has none set.</summary>
        Public Function GetDecimalSizeAttribute(ByVal field As Object) As Integer
            Return Math.Max(GetDecimalAttribute(field), 0)
        End Function

        ''' <summary>The digits a numeric field holds left of the point; 0 for no limit.</summary>
        Public Function GetNumericLeftSizeAttribute(ByVal field As Object) As Integer
            Dim a = GetDecimalPrecisionAttribute(field)
            Return If(a Is Nothing, 0, a.Left)
        End Function

        ''' <summary>The characters a text field holds; 0 when it has no size.</summary>
        Public Function GetStringSizeAttribute(ByVal field As Object) As Integer
            Dim a = FieldAttribute(Of Act.Framework.MutableEntities.StringSizeAttribute)(field)
            Return If(a Is Nothing, 0, a.Size)
        End Function

        ''' <summary>Whether a field may stay empty: False only when one of its attributes says so
        ''' (an AllowEmpty attribute set to False).</summary>
        Public Function GetAllowEmptyAttribute(ByVal field As Object) As Boolean
            For Each a As Attribute In CType(field, Act.Framework.ComponentModel.DBFieldDescriptor).Attributes
                If a.GetType().Name = "AllowEmptyAttribute" AndAlso Not CBool(CallByName(a, "AllowEmpty", CallType.Get)) Then Return False
            Next
            Return True
        End Function
#End Region

#Region "Host"
        ''' <summary>The database's name: its file name without folder or extension.</summary>
        Public Function GetCoreDatabaseName(ByVal ACTAPPL As Act.UI.ActApplication) As String
            Return IO.Path.GetFileNameWithoutExtension(ACTAPPL.PADFileToOpen)
        End Function

        ''' <summary>The host's major version (the version of its Act.UI assembly).</summary>
        Public Function GetCurrentVersionOfACT(ByVal ACTAPPL As Act.UI.ActApplication) As FenmelixAddon.ActVersion
            Return CType(ACTAPPL.GetType().Assembly.GetName().Version.Major, FenmelixAddon.ActVersion)
        End Function

        ''' <summary>The host's language edition, from the name of its contact detail toolbar
        ''' (German and French editions name it in their language); among English editions the
        ''' British culture is the UK one.</summary>
        Public Function GetACTRegionalVersion(ByVal ACTAPPL As Act.UI.ActApplication) As ActRegionalVersion
            Dim bars = ACTAPPL.Explorer.CommandBarCollection
            If bars("Kontaktdetail-Symb.") IsNot Nothing Then Return ActRegionalVersion.D
            If bars("Barre d'outils Détails du contact") IsNot Nothing Then Return ActRegionalVersion.FR
            If Globalization.CultureInfo.CurrentCulture.Name = "en-GB" Then Return ActRegionalVersion.UK
            Return ActRegionalVersion.US
        End Function

        ''' <summary>The names of the users who may log on.</summary>
        Public Function GetListOfActiveUserNames(ByVal ACTAPPL As Act.UI.ActApplication) As List(Of String)
            Return ACTAPPL.ActFramework.Users.Users.Where(Function(u) u.Status = Act.Framework.Users.UserStatus.Active).Select(Function(u) u.DisplayName).ToList()
        End Function

        ''' <summary>The active user whose contact has that full name, else Nothing.</summary>
        Public Function GetActiveUserByContactFullName(ByVal ACTAPPL As Act.UI.ActApplication, ByVal fullName As String) As Act.Framework.Users.User
            Return ACTAPPL.ActFramework.Users.Users.FirstOrDefault(Function(u) u.Status = Act.Framework.Users.UserStatus.Active AndAlso String.Equals(u.DisplayName, fullName, StringComparison.OrdinalIgnoreCase))
        End Function
#End Region

    End Module
End Namespace
