' Stand-in for the host's Act.UI.GroupCompanyPicker.ViewType: whether the picker lists groups or companies.
Namespace Act.UI.GroupCompanyPicker
    Public Enum ViewType
        ViewGroups
        ViewCompanies
    End Enum
End Namespace
