' Stand-in for the host's Act.Framework.ComponentModel.IMutableEntityFieldBoundControl: a layout
' control bound to a field of the records its layout's list component shows (the launcher hands it
' the list component).
Namespace Act.Framework.ComponentModel
    Public Interface IMutableEntityFieldBoundControl
        Property FieldDescriptor As MutableEntities.MutableEntityFieldDescriptor
        Property ListComponent As MutableEntityListComponent
    End Interface
End Namespace
