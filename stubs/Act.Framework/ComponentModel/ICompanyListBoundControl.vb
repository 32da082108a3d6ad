' Stand-in for the host's Act.Framework.ComponentModel.ICompanyListBoundControl: a layout control that
' follows the company records of the layout's CompanyListComponent.
Namespace Act.Framework.ComponentModel
    Public Interface ICompanyListBoundControl
        Property CompanyListComponent As CompanyListComponent
    End Interface
End Namespace
