' Stand-in for the host's Act.Framework.ComponentModel.ICompanyFieldBoundControl: a layout control bound
' to one field of the company records, through the layout's CompanyListComponent.
Namespace Act.Framework.ComponentModel
    Public Interface ICompanyFieldBoundControl
        Inherits IUpdateableComponent, ICompanyListBoundControl
        Property CompanyFieldDescriptor As Companies.CompanyFieldDescriptor
        ''' <summary>The field types the control can show; Nothing for every type.</summary>
        Function GetFieldTypeFilter() As Database.FieldDataType()
    End Interface
End Namespace
