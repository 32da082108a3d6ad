' Stand-in for the host's Act.UI.LayoutDesigner.LayoutType: the record type of a layout. Parts name the
' same values in several ways (Contact, ContactDetail, ContactDetailView, ContactLayout).
Namespace Act.UI.LayoutDesigner
    Public Enum LayoutType
        Contact = 1
        Group = 2
        Company = 3
        Opportunity = 4
        ContactDetail = Contact
        GroupDetail = Group
        CompanyDetail = Company
        ContactDetailView = Contact
        ContactLayout = Contact
        GroupLayout = Group
        CompanyLayout = Company
        OpportunityLayout = Opportunity
    End Enum
End Namespace
