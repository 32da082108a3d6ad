' Stand-in for the host's Act.Framework.ComponentModel.IContactFieldBoundControl: a layout control bound
' to one field of the contact records, through the layout's ContactListComponent.
Namespace Act.Framework.ComponentModel
    Public Interface IContactFieldBoundControl
        Inherits IUpdateableComponent, IContactListBoundControl
        Property ContactFieldDescriptor As Contacts.ContactFieldDescriptor
        ''' <summary>The field types the control can show; Nothing for every type.</summary>
        Function GetFieldTypeFilter() As Database.FieldDataType()
    End Interface
End Namespace
