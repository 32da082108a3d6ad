' Kinds of related records the control can list for the current record, each handled in
' GetListOfNamesForDropdown; Unknown matches no case there and lists nothing.
Namespace Component
    Partial Public Class CopyDataBetweenRecords
        Enum TypeOfDetailedSourceRecord
            Unknown
            Contacts_FromAssociated
            Contacts_FromCompanies
            Contacts_FromGroups
            Opportunities_OfContact
            Contacts_OfOpp
            Companies_OfOpp
            Groups_OfOpp
            Contacts_OfGroup
            Opportunities_OfGroup
            Contacts_OfCompany
            Opportunities_OfCompany
            Company_OfContact
            Groups
            GroupsWithDynamicGroups
        End Enum
    End Class
End Namespace
