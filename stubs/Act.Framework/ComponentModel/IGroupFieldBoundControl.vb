' Stand-in for the host's Act.Framework.ComponentModel.IGroupFieldBoundControl: a layout control bound
' to one field of the group records, through the layout's GroupListComponent.
Namespace Act.Framework.ComponentModel
    Public Interface IGroupFieldBoundControl
        Inherits IUpdateableComponent
        Property GroupFieldDescriptor As Groups.GroupFieldDescriptor
        Property GroupListComponent As GroupListComponent
        ''' <summary>The field types the control can show; Nothing for every type.</summary>
        Function GetFieldTypeFilter() As Database.FieldDataType()
    End Interface
End Namespace
