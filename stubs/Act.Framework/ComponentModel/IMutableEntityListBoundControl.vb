' Stand-in for the host's Act.Framework.ComponentModel.IMutableEntityListBoundControl: a layout control
' bound to the record list of its layout, whatever the record type.
Namespace Act.Framework.ComponentModel
    Public Interface IMutableEntityListBoundControl
        Property ListComponent As MutableEntityListComponent
    End Interface
End Namespace
