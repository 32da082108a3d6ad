' Stand-in for the host's Act.Framework.ComponentModel.IMutableEntityFieldBoundControl: a layout
' control bound to a field of the records its layout's list component shows (the launcher hands it
' the list component).
Namespace Act.Framework.ComponentModel
    Public Interface IMutableEntityFieldBoundControl
        Property FieldDescriptor As MutableEntities.MutableEntityFieldDescriptor
        Property ListComponent As MutableEntityListComponent
        ''' <summary>The kinds of field the control may be bound to (Nothing: any).</summary>
        Function GetFieldTypeFilter() As Database.FieldDataType()
    End Interface
End Namespace
